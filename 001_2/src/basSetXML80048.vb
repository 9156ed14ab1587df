' Fills one application form's XML from a single input record. A blank template is copied to a
' working file and loaded, each form element is written from a fixed cell index of the record, and
' the document is then saved and placed in the numbered set folder. These stages run strictly in
' that order: copy, load, write, save, place. The function logs a stage-specific error code and
' returns -1 when the load, the item writes, the save or the folder step fails, and returns 0 only
' when all of them succeed. The name of the generated file is handed back to the caller through
' the unit record.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports VB = Microsoft.VisualBasic

Module basSetXML80048
    '--------------------------------------------------------------------------------
    '   定数宣言
    ' ------------------------------------------------------------------------------
    Const FileID As String = "495008680048800480"


    ''' <summary>
    ''' Cell indexes are fixed positions in strFileLineData.strFileCellData, and this mapping is the
    ''' only link between input columns and XML elements. The record must hold indexes up to 497,
    ''' the highest one read, and changing an index moves a value into another element.
    ''' </summary>
    Public Function SetXML80048(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        '--------------------------------------------------------------------------------
        '   機能：１つ分の申請書ファイルをＸＭＬ形式で出力
        '   引数：strFileLineData　－　ファイルの行ごとのデータ　（ＩＮ）
        '       ：intSinSetNum　－　個別申請書ファイルを作成中の申請書ファイル番号　（ＩＮ）
        '       ：strSinseiUnit　－　個別申請書ファイルを作成中の申請書ファイルの情報　（ＩN/ＯUT）
        '   戻値：０：成功、−１：失敗
        '--------------------------------------------------------------------------------
        Dim XMLObject As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class    ' XMLDocオブジェクト
        ' XMLLoad fills this with the "DataRoot" node, and every write helper below receives it as
        ' the parent to work under.
        Dim Root As MSXML2.IXMLDOMNode = Nothing       ' ルートノード
        Dim Nod As MSXML2.IXMLDOMNode                  ' 作成するデータ要素ノード
        Dim Elm As MSXML2.IXMLDOMElement        ' 作成するデータ要素の要素ノード

        Dim intCnt As Short             ' ループカウンタ
        ' Starts at 0 by default and collects the sum of all write-helper results. It is tested
        ' only once, after the last write, so a failing item does not stop the remaining items
        ' from being written.
        Dim intRet As Short
        Dim intReturn As Short
        Dim strField As String
        Dim strNumber As String
        Dim strFilePass As String
        Dim strNewXMLFileName As String
        Dim strOldFileName As String

        ' Only read and copied, never written, so the blank template stays unchanged from run to
        ' run.
        Const conXMLTempFileName As String = "495008680048800480.xml"

        ' Preset to failure so every Exit Function below returns -1; only the last statement sets
        ' 0.
        SetXML80048 = -1

        ' The path is built from the application's own folder, so the XML subfolder must sit
        ' beside the executable.
        strFilePass = My.Application.Info.DirectoryPath & "\XML\" & conXMLTempFileName

        ' テンプレートファイルのコピー
        FileCopy(strFilePass, My.Application.Info.DirectoryPath & "\XML\495008680048800480_01.xml")
        ' Every call uses the same _01 working path, so the save and folder steps below always act
        ' on the file this call just copied.
        strNewXMLFileName = My.Application.Info.DirectoryPath & "\XML\495008680048800480_01.xml"
        ' -----テンプレートファイルのロード
        intReturn = XMLLoad(strNewXMLFileName, "DataRoot", XMLObject, Root)
        If intReturn <> 0 Then
            ' Each stage passes its own code to ErrLogMake (-42 for load, -40 for item writes, -46
            ' for save, -41 for folder), so the log shows which stage stopped the set.
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' First-page prefix; each item path below is this prefix followed by a slash-separated
        ' element path.
        strNumber = "A-250053-001_1/"

        ' Every cell is trimmed before writing, so leading or trailing blanks in the input never
        ' reach the XML.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strNumber & "休業開始時賃金月額証明書", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strNumber & "所定労働時間短縮開始時賃金証明書", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strNumber & "被保険者番号/被保険者番号4桁", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strNumber & "被保険者番号/被保険者番号6桁", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strNumber & "被保険者番号/被保険者番号CD", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strNumber & "事業所番号/事業所番号4桁", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strNumber & "事業所番号/事業所番号6桁", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strNumber & "事業所番号/事業所番号CD", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strNumber & "フリガナ", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strNumber & "休業等を開始した者の氏名", Root)
        ' The start date arrives split across cells 13–16 (era, year, month, day), and each part
        ' is written to its own element rather than being combined.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strNumber & "休業等を開始した日の年月日/年号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strNumber & "休業等を開始した日の年月日/年", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strNumber & "休業等を開始した日の年月日/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strNumber & "休業等を開始した日の年月日/日", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strNumber & "事業所/名称", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strNumber & "事業所/所在地", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strNumber & "事業所/電話番号/市外局番", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strNumber & "事業所/電話番号/市内局番", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strNumber & "事業所/電話番号/加入者番号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strNumber & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strNumber & "休業等を開始した者の住所又は居所/郵便番号/町域番号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strNumber & "休業等を開始した者の住所又は居所/住所", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strNumber & "休業等を開始した者の住所又は居所/電話番号/市外局番", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strNumber & "休業等を開始した者の住所又は居所/電話番号/市内局番", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strNumber & "休業等を開始した者の住所又は居所/電話番号/加入者番号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strNumber & "事業主/住所", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strNumber & "事業主/氏名", Root)
        ' The signature field comes from cell 495, far outside the 3–31 run around it, so here the
        ' record's column order does not follow the form's element order.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), strNumber & "確認印又は自筆による署名", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strNumber & "休業等を開始した日/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strNumber & "休業等を開始した日/日", Root)

        ' Row 1 of the wage table is written with plain paths from cells 32–41; rows 2 to 16 go
        ' through the repeated-element helper in the loop below.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strNumber & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strNumber & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strNumber & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strNumber & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strNumber & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strNumber & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strNumber & "休業等を開始した日前の賃金支払状況等1/賃金額A", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strNumber & "休業等を開始した日前の賃金支払状況等1/賃金額B", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strNumber & "休業等を開始した日前の賃金支払状況等1/賃金額計", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strNumber & "休業等を開始した日前の賃金支払状況等1/備考", Root)
        ' 2～16行目の処理 2016/2/6 
        For intCnt = 0 To 14
            ' Each pass writes one table row of 14 consecutive cells starting at 42 + intCnt * 14.
            ' For example, intCnt = 0 reads cells 42–55 as occurrence 1, and intCnt = 14 reads
            ' 238–251 as occurrence 15. The constant 2, the occurrence number intCnt + 1 and the
            ' child name go straight to SetXMLItemAcc2.
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", Root)
            ' For day counts, wage amounts and remarks, the row element itself is the parent and
            ' the item is the child name. For start and end dates, the period element is the
            ' parent and the month or day is the child.
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "被保険者期間算定対象期間_基礎日数", Root)

            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額A", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額B", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額計", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + intCnt * 14)), strNumber & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "備考", Root)
        Next intCnt

        ' 252 is the first cell after the 15 table rows (42 + 15 * 14 = 252).
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strNumber & "賃金に関する特記事項", Root)
        ' The two receipt items reuse cells 3 and 4, so each one always carries the same value as
        ' the matching certificate element written at the start.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strNumber & "休業開始時賃金月額証明書受理", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strNumber & "所定労働時間短縮開始時賃金証明書受理", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strNumber & "休業開始時における雇用期間/雇用期間の定め", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strNumber & "休業開始時における雇用期間/雇用期間_終了/年号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strNumber & "休業開始時における雇用期間/雇用期間_終了/年", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strNumber & "休業開始時における雇用期間/雇用期間_終了/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strNumber & "休業開始時における雇用期間/雇用期間_終了/日", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strNumber & "休業開始時における雇用期間/雇用期間_年月数/年", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strNumber & "休業開始時における雇用期間/雇用期間_年月数/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strNumber & "社会保険労務士記載欄/作成年月日/年号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strNumber & "社会保険労務士記載欄/作成年月日/年", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strNumber & "社会保険労務士記載欄/作成年月日/月", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strNumber & "社会保険労務士記載欄/作成年月日/日", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strNumber & "社会保険労務士記載欄/提出代行者_事務代理者の表示", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strNumber & "社会保険労務士記載欄/氏名", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strNumber & "社会保険労務士記載欄/電話番号/市外局番", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strNumber & "社会保険労務士記載欄/電話番号/市内局番", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strNumber & "社会保険労務士記載欄/電話番号/加入者番号", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strNumber & "社会保険労務士記載欄/付記欄", Root)
        '--------------------------------------------------------------------
        strNumber = "A-250053-001_2/"
        ' The continuation page repeats the same 14-cell row layout from cell 282, under the
        ' second prefix and the 続紙 element. For example, intCnt = 0 reads 282–295 and intCnt = 14
        ' reads 478–491.
        For intCnt = 0 To 14

            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2", intCnt + 1, "被保険者期間算定対象期間_基礎日数", Root)

            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額A", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額B", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額計", Root)
            intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + intCnt * 14)), strNumber & "続紙/休業等を開始した日前の賃金支払状況等2", intCnt + 1, "備考", Root)
        Next intCnt
        ' 492 is the first cell after the continuation rows (282 + 15 * 14 = 492).
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), strNumber & "続紙/賃金に関する特記事項", Root)

        ' These last items run through cell 497, the end of the record as read here, skipping 495,
        ' which was used earlier for the signature.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), strNumber & "check_flg", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), strNumber & "check_flg2", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(496)), strNumber & "公文書XML返戻希望の有無", Root)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(497)), strNumber & "申請者用自由入力欄", Root)
        ' A nonzero sum means at least one item write returned something other than zero. The
        ' document is then dropped without being saved, so the working file on disk still holds
        ' the template content.
        If intRet <> 0 Then
            ErrLogMake(-40, intSinseiNum, "")
            Root = Nothing
            XMLObject = Nothing
            Exit Function
        End If

        ' -----ＸＭＬファイルの保存
        intReturn = XMLSave(strNewXMLFileName, XMLObject)
        ' The save must come before the folder step, because that step works from the file path
        ' rather than from the in-memory document.
        If intReturn <> 0 Then
            ErrLogMake(-46, intSinseiNum, "")
            Root = Nothing
            XMLObject = Nothing
            Exit Function
        End If

        '申請書ファイル名を作成してセット先のフォルダを作成する。
        '2015/11/4　ver.2に変更に伴い、セット先のフォルダ作成関数を変更する。
        'まずはここで作成されるファイル名を保持する
        strField = GetFileName(strNewXMLFileName)
        '実際にセット先のフォルダを作成する
        intReturn = AppointSetFolder(strNewXMLFileName, (intSinSetNum + 1), strField)
        ' The file name is taken from the working path before AppointSetFolder runs and is passed
        ' to it. The set number is shifted by one, matching the 1-based count in the log line
        ' below.
        If intReturn <> 0 Then
            ErrLogMake(-41, intSinseiNum, "")
            Root = Nothing
            XMLObject = Nothing
            Exit Function
        End If

        ' 変換したファイル名を記憶する
        strSinseiUnit.strSinseiFileName = strField   '20120902 add

        ' The unit's file name is set only after every stage has succeeded, so after a failure the
        ' caller's unit keeps its earlier value. The log counts sets from 1: for example,
        ' intSinSetNum = 2 logs "3 セット目".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Releases the references to the MSXML document and its root node before reporting
        ' success.
        Root = Nothing
        XMLObject = Nothing

        SetXML80048 = 0

    End Function

End Module
