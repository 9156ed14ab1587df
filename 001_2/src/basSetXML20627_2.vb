''' <summary>
''' Fills a copy of one XML form template with the cells of a single input line and passes the
''' filled file on for output. SetXML20627_2 copies the template named by FileID and loads the copy.
''' It writes every cell from index 3 to 479, each exactly once, into slash-separated element paths:
''' first the main sheet, then the continuation sheet, then a few flags. The result of each write is
''' added to a running total, and the copy is saved only when that total is zero. The saved copy is
''' then placed by AppointSetFolder under the 1-based set number, and its name is recorded in the
''' caller's unit structure; the function returns -1 on any failure and cFRS_NORMAL on success.
''' </summary>
Module basSetXML20627_2

    ''' <summary>
    ''' FileID names the template and is the base of the working copy's name: &lt;app
    ''' dir&gt;\XML\&lt;FileID&gt;.xml is copied to &lt;FileID&gt;_01.xml in the same folder, so
    ''' changing it switches which template this function fills.
    ''' </summary>
    Private Const FileID As String = "495000020627030274"

    '********************************************************************************
    '処理概要 : XMLファイルにデータをセットする
    '
    '引数     : ConstからフォームID+条項番号
    '           strFileLineData                 ファイルの中身が入った構造体
    '           intSinSetNum                    何セット目か (0 が１セット目となる!!!!!)
    '           strSinseiUnit                   申請書1枚に関する情報が入っている構造体
    '
    '戻り値   : 0   ：  成功
    '           0以外：  失敗
    '
    '備考     : 
    '********************************************************************************
    Public Function SetXML20627_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
        ' intRtn holds the result of XMLLoad, XMLSave and AppointSetFolder in turn; each result is
        ' checked right after its call, before the next call overwrites it.
        Dim intRtn As Short 'XMLファイルアクセス関数の戻り値
        ' errNum starts at zero as a local Short and collects the sum of every write's return
        ' value, so it is zero at the check below only if the writes' results add up to zero.
        Dim errNum As Short 'MakeDataアドレスの戻り値
        Dim i As Short
        Dim XmlDocument As MSXML2.DOMDocument60 '対象XMLドキュメントオブジェクト
        ' XmlNode starts as Nothing and is filled in through XMLLoad; every write below receives
        ' it together with a path string.
        Dim XmlNode As MSXML2.IXMLDOMNode       'XMLノード（任意）
        Dim strKensakuSTR As String '検索情報一時保存
        ' strSaveFName gets the file name part from GetFileName and is passed to AppointSetFolder;
        ' whatever it holds after that call is what the caller receives in strTempFileName(0).
        Dim strSaveFName As String      '接続後に入ったb47ファイルのファイル名となる
        Dim strInputPath As String  '生成する電子申請XMLを定義するXMLのパス
        Dim strSetFileName As String    'XMLを設定するディレクトリに入れるときのファイル名を格納する

        'XML用変数の設定
        XmlDocument = New MSXML2.DOMDocument60
        XmlNode = Nothing

        '初期化
        SetXML20627_2 = -1

        '今回作成する電子申請の内容をXMLに記入するためのXMLファイルをコピーして開く
        strInputPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Writing into a copy leaves the template unchanged for the next call. The copy's name
        ' does not include intSinSetNum, so every set is built in the same working file, and sets
        ' are told apart only when AppointSetFolder receives intSinSetNum + 1.
        FileCopy(strInputPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")    'ひな型をコピーしておく
        strSetFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"           '新しいコピーファイル名を格納

        'コピーしたファイルを開く
        intRtn = XMLLoad(strSetFileName, "DataRoot", XmlDocument, XmlNode)

        ' A load failure logs -42 and leaves the return value at the -1 set above, so the caller
        ' sees failure before any field has been written.
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Main-sheet paths begin with this prefix, and each call gets the joined string, e.g. cell
        ' 3 goes to "A-250594-001_1/被保険者番号/被保険者番号4桁", where each slash separates nested element
        ' names.
        strKensakuSTR = "A-250594-001_1/"

        '被保険者番号4桁
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strKensakuSTR & "被保険者番号/被保険者番号4桁", XmlNode)
        ' Cells 3 to 40 map one-to-one, in order, to the fixed main-sheet fields; each value is
        ' trimmed of leading and trailing spaces before it is written.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strKensakuSTR & "被保険者番号/被保険者番号6桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strKensakuSTR & "被保険者番号/被保険者番号CD", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strKensakuSTR & "事業所番号/事業所番号4桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strKensakuSTR & "事業所番号/事業所番号6桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strKensakuSTR & "事業所番号/事業所番号CD", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strKensakuSTR & "離職者氏名_フリガナ", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strKensakuSTR & "離職者氏名", XmlNode)
        ' The separation date arrives split into era, year, month and day cells (11 to 14) and is
        ' written to four separate children as trimmed text, with no conversion here.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strKensakuSTR & "離職年月日/年号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strKensakuSTR & "離職年月日/年", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strKensakuSTR & "離職年月日/月", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strKensakuSTR & "離職年月日/日", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strKensakuSTR & "事業所/名称", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strKensakuSTR & "事業所/所在地", XmlNode)
        ' Phone numbers arrive as three cells, area code, exchange and subscriber number, each
        ' written to its own child; the same three-way split recurs at cells 23 to 25 and 229 to
        ' 231.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strKensakuSTR & "事業所/電話番号/市外局番", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strKensakuSTR & "事業所/電話番号/市内局番", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strKensakuSTR & "事業所/電話番号/加入者番号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strKensakuSTR & "離職者の住所又は居所/郵便番号/配達局番号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strKensakuSTR & "離職者の住所又は居所/郵便番号/町域番号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strKensakuSTR & "離職者の住所又は居所/住所", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strKensakuSTR & "離職者の住所又は居所/電話番号/市外局番", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strKensakuSTR & "離職者の住所又は居所/電話番号/市内局番", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strKensakuSTR & "離職者の住所又は居所/電話番号/加入者番号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strKensakuSTR & "事業主/住所", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strKensakuSTR & "事業主/氏名_上段", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strKensakuSTR & "事業主/氏名_下段", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strKensakuSTR & "離職日の翌日/月", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strKensakuSTR & "離職日の翌日/日", XmlNode)
        ' Cells 31 to 40 fill the single 賃金支払状況等1 row, which has only start month and day for each
        ' period, unlike the 12 repeated rows below that also carry end month and day.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strKensakuSTR & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strKensakuSTR & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strKensakuSTR & "賃金支払状況等1/賃金支払基礎日数", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strKensakuSTR & "賃金支払状況等1/賃金支払対象期間_開始/月", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strKensakuSTR & "賃金支払状況等1/賃金支払対象期間_開始/日", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strKensakuSTR & "賃金支払状況等1/賃金支払対象期間_基礎日数", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strKensakuSTR & "賃金支払状況等1/賃金額A", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strKensakuSTR & "賃金支払状況等1/賃金額B", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strKensakuSTR & "賃金支払状況等1/賃金額計", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strKensakuSTR & "賃金支払状況等1/備考", XmlNode)

        ' Each of the 12 repeated wage rows takes 15 consecutive cells, so row i (0-based) uses
        ' cells 41 + 15i through 55 + 15i. For i = 3 that is cells 86 to 100, and the last row, i
        ' = 11, ends at cell 220, which is why the fixed fields resume at cell 221.
        For i = 0 To 11
            ' SetXMLItemAcc2 gets the group path, the 1-based occurrence number CShort(i + 1) and
            ' a leaf name as separate arguments, so one path string addresses each of the 12
            ' occurrences. The leading 2 is the same on every call in this file.
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", XmlNode)
            ' This entry pairs the 短期雇用特例被保険者 group with the leaf 月, so each row passes only a
            ' month value for it.
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (i * 15))), strKensakuSTR & "賃金支払状況等2/短期雇用特例被保険者", CShort(i + 1), "月", XmlNode)
            ' Here the group is 賃金支払状況等2 itself and the field name is passed as the leaf, for
            ' fields that sit directly in the row rather than under a start or end subgroup; the
            ' last five cells of each row follow the same pattern.
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金支払基礎日数", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金額A", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金額B", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金額計", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "備考", XmlNode)
        Next i

        ' Cells 221 to 278 cover the remaining main-sheet fields, including the 離職理由 choices, and
        ' use full paths again because no occurrence index is involved.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strKensakuSTR & "賃金に関する特記事項", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strKensakuSTR & "離職者署名", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strKensakuSTR & "社会保険労務士記載欄/作成年月日/年号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strKensakuSTR & "社会保険労務士記載欄/作成年月日/年", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), strKensakuSTR & "社会保険労務士記載欄/作成年月日/月", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strKensakuSTR & "社会保険労務士記載欄/作成年月日/日", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strKensakuSTR & "社会保険労務士記載欄/提出代行者_事務代理者の表示", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), strKensakuSTR & "社会保険労務士記載欄/氏名", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strKensakuSTR & "社会保険労務士記載欄/電話番号/市外局番", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strKensakuSTR & "社会保険労務士記載欄/電話番号/市内局番", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), strKensakuSTR & "社会保険労務士記載欄/電話番号/加入者番号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strKensakuSTR & "社会保険労務士記載欄/付記欄", XmlNode)
        ' The 選択 fields from 233 to 251 are written in sequence, but 選択5_1_7 of the same group is
        ' written much later, from cell 479, after the continuation-sheet fields and flags.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strKensakuSTR & "離職理由/事業主記入欄/選択1_1", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), strKensakuSTR & "離職理由/事業主記入欄/選択1_2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strKensakuSTR & "離職理由/事業主記入欄/選択2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strKensakuSTR & "離職理由/事業主記入欄/選択3_1", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), strKensakuSTR & "離職理由/事業主記入欄/選択3_2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), strKensakuSTR & "離職理由/事業主記入欄/選択3_3", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strKensakuSTR & "離職理由/事業主記入欄/選択3_4", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strKensakuSTR & "離職理由/事業主記入欄/選択4_1", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strKensakuSTR & "離職理由/事業主記入欄/選択4_2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strKensakuSTR & "離職理由/事業主記入欄/選択4_3_1", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strKensakuSTR & "離職理由/事業主記入欄/選択4_3_2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_1", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_3", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_4", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_5", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_6", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strKensakuSTR & "離職理由/事業主記入欄/選択5_2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strKensakuSTR & "離職理由/事業主記入欄/選択6", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strKensakuSTR & "離職理由/定年/定年_年齢", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strKensakuSTR & "離職理由/定年/継続雇用希望の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strKensakuSTR & "離職理由/定年/継続雇用希望者_離職理由", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strKensakuSTR & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strKensakuSTR & "離職理由/契約期間満了/派遣労働者の選択", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_1回の契約期間", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_通算契約期間", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_契約更新回数", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strKensakuSTR & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_通算契約期間", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_契約更新回数", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), strKensakuSTR & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), strKensakuSTR & "離職理由/希望退職又は退職勧奨_その他_具体的理由", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), strKensakuSTR & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), strKensakuSTR & "離職理由/職場における事情/事業所移転により通勤困難_所在地", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), strKensakuSTR & "離職理由/職場における事情/その他_具体的理由", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), strKensakuSTR & "離職理由/その他_具体的理由", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), strKensakuSTR & "具体的事情記載欄_事業主用", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), strKensakuSTR & "離職者本人の判断/離職理由に異議の有無", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), strKensakuSTR & "離職者本人の判断/署名欄", XmlNode)

        ' Continuation-sheet paths use the second sheet's name with 続紙_ joined to the first
        ' element name, e.g. cell 279 goes to "A-250594-001_2/続紙_被保険者番号/被保険者番号4桁". The main
        ' sheet's field names are reused under this prefix.
        strKensakuSTR = "A-250594-001_2/続紙_"

        ' Cells 279 to 293 repeat the identifying fields (insured-person number, office number,
        ' name, separation date, employer) for the continuation sheet. They are read from their
        ' own cells rather than from the main-sheet cells, so the input line must carry them
        ' again.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), strKensakuSTR & "被保険者番号/被保険者番号4桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), strKensakuSTR & "被保険者番号/被保険者番号6桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), strKensakuSTR & "被保険者番号/被保険者番号CD", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), strKensakuSTR & "事業所番号/事業所番号4桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), strKensakuSTR & "事業所番号/事業所番号6桁", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), strKensakuSTR & "事業所番号/事業所番号CD", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), strKensakuSTR & "離職者氏名_フリガナ", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), strKensakuSTR & "離職者氏名", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), strKensakuSTR & "離職年月日/年号", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), strKensakuSTR & "離職年月日/年", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), strKensakuSTR & "離職年月日/月", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), strKensakuSTR & "離職年月日/日", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), strKensakuSTR & "事業主/住所", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), strKensakuSTR & "事業主/氏名_上段", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), strKensakuSTR & "事業主/氏名_下段", XmlNode)

        ' The main sheet's 15-cell stride is used again, now starting at 294: row i uses 294 + 15i
        ' to 308 + 15i. So i = 0 covers 294 to 308, and i = 11 ends at 473, leaving 474 for the
        ' next field.
        For i = 0 To 11
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + (i * 15))), strKensakuSTR & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + (i * 15))), strKensakuSTR & "賃金支払状況等2/短期雇用特例被保険者", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金支払基礎日数", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + (i * 15))), strKensakuSTR & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金額A", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金額B", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "賃金額計", XmlNode)
            errNum = errNum + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + (i * 15))), strKensakuSTR & "賃金支払状況等2", CShort(i + 1), "備考", XmlNode)
        Next i

        ' The continuation sheet has only two trailing fields, cells 474 and 475, both under the
        ' 続紙_ prefix.
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), strKensakuSTR & "賃金に関する特記事項", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), strKensakuSTR & "社会保険労務士記載欄/付記欄", XmlNode)

        ' The prefix drops 続紙_ here, so the three check flags from cells 476 to 478 go directly
        ' under the second sheet's element rather than among the continuation-sheet fields.
        strKensakuSTR = "A-250594-001_2/"
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), strKensakuSTR & "check_flg", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), strKensakuSTR & "check_flg2", XmlNode)
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), strKensakuSTR & "check_flg3", XmlNode)

        ' The prefix switches back to the main sheet for one last field. Any field added after
        ' this must first set strKensakuSTR to its own prefix, because the variable keeps
        ' whichever value was last assigned.
        strKensakuSTR = "A-250594-001_1/"
        errNum = errNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), strKensakuSTR & "離職理由/事業主記入欄/選択5_1_7", XmlNode)

        ' The check runs only after all writes, so every field is attempted even when an earlier
        ' one failed. A nonzero total logs -40 and skips the save and placement, and the function
        ' returns -1.
        If errNum <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            GoTo HND_SET_ERR
        End If

        'XMLファイルの更新
        intRtn = XMLSave(strSetFileName, XmlDocument)

        ' The save writes to the working copy's path, not to the output folder; moving the file
        ' there is left to AppointSetFolder below. A save failure logs -46.
        If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            GoTo HND_SET_ERR
        End If

        'outputフォルダに取得したファイル名のXMLをコピーする
        strSaveFName = GetFileName(strSetFileName)

        ' intSinSetNum is 0-based, so the first set is passed as 1. A result other than
        ' cFRS_NORMAL logs -41 and returns -1 without updating the caller's unit structure.
        intRtn = AppointSetFolder(strSetFileName, intSinSetNum + 1, strSaveFName)
        If intRtn <> cFRS_NORMAL Then
            Call ErrLogMake(-41, intSinseiNum, "")      'ログ作成
            GoTo HND_SET_ERR
        End If

        ' Only index 0 of strTempFileName is filled by this function; it receives the name left in
        ' strSaveFName after AppointSetFolder.
        strSinseiUnit.strTempFileName(0) = strSaveFName

        ' The log line also uses the 1-based set number, matching the value AppointSetFolder
        ' received.
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' The node is released before the document; the error path below releases both in the same
        ' order.
        XmlNode = Nothing
        XmlDocument = Nothing
        ' The return value becomes cFRS_NORMAL only here, after the load, all writes, the save and
        ' the placement have succeeded; every earlier exit keeps -1.
        SetXML20627_2 = cFRS_NORMAL

        Exit Function

' Reached from the write, save and placement failures; the XMLLoad failure exits earlier without
' passing through here. The return value is still the -1 set at the start.
HND_SET_ERR:
        XmlNode = Nothing
        XmlDocument = Nothing

        '終了
        Exit Function

    End Function

End Module
