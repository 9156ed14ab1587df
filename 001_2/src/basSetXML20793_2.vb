' Fills one application form as XML from a row of input cells. The template named by FileID is
' copied to a "_01" working file in the application's XML folder, loaded, filled field by field,
' saved, and then passed to AppointSetFolder for the current set. Values travel from
' strFileLineData.strFileCellData, by fixed cell index, into slash-separated element paths under
' the sections A-250240-002_1 and A-250240-002_2; repeated wage rows go through SetXMLItemAcc2.
' Every write result is added to one counter that is checked only after the last write, so the
' order is load, write everything, check, save, place, record the name. Each failure logs its own
' code and returns -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' The module holds one public function, and the template identifier constant is private to it.
''' </summary>
Module basSetXML20793_2
    '------------------------------------------------------------------------------------------------------
    '　機能：XML取得処理（申請書①／②／③／④／⑤／⑥／⑦（介護年金）／様式第四号（介護年金）_2）
    '　引数：strFileLineData ：XML取得データインデックス
    '　　　：intSinSetNum：申請書セット数
    '　戻値：0:取得成功,0以外:取得失敗
    '------------------------------------------------------------------------------------------------------
    Private Const FileID As String = "495000020793030542"
    '↓(2015.12.22)申請書不備 一括修正------------------------------------------------------------------------------------------
    '対象外↓↓↓
    Public Function SetXML20793_2( _
        ByRef strFileLineData As basIkkatuRun.T_FileData, _
        ByVal intSinSetNum As Short, _
        ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit _
        ) As Short

        '１．変数定義
        Dim intCnt As Short
        ' Running total of the write helpers' return values. It stays 0 only if every write
        ' returned 0, so any one non-zero result fails the whole form at the check after the last
        ' write.
        Dim intLCnt As Short
        ' Return code of the load, save and folder-placement steps, each tested against 0 right
        ' after its call.
        Dim intRcode As Short
        ' Root node passed to XMLLoad and then to every write below, which resolve their relative
        ' paths against it.
        Dim objTopNode As MSXML2.IXMLDOMNode

        'ＸＭＬＤＯＭオブジェクト
        Dim objDom As New MSXML2.DOMDocument60
        ' Full path of the template file under the application's XML folder.
        Dim strPath As String
        ' Full path of the working copy, which is loaded, written, saved and placed; the template
        ' file itself is only read by the copy.
        Dim strDestName As String
        ' First holds the section prefix ending in a slash, then after saving is reused for the
        ' bare file name returned by GetFileName.
        Dim strTemp As String

        ' Starts empty before XMLLoad is given it together with objDom.
        objTopNode = Nothing
        'デフォルトは失敗(-1)
        SetXML20793_2 = -1

        ' The sum must start at 0 so that the final check reflects only this form's writes.
        intLCnt = 0

        ' For example, the application folder followed by \XML\, then FileID, then .xml.
        strPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        '20151105追加 申請書不備 XMLコピー
        FileSystem.FileCopy(strPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        ' Built from the same expression as the FileCopy target, so the two must be changed
        ' together or the load will read a different file than the one copied.
        strDestName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"

        'テンプレートファイルロード
        intRcode = basXMLAccess.XMLLoad(strDestName, "DataRoot", objDom, objTopNode)
        ' Non-zero means XMLLoad, given "DataRoot" as the top element name, did not succeed, so
        ' objTopNode cannot be used for the writes.
        If intRcode <> 0 Then
            ' Code -42 marks a template load failure.
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            ' Returns the default -1, with the working copy already present on disk.
            Exit Function
        End If

        '--------------------------------------------------------------------
        '大項目：A-250240-002_1
        '-------------------------------------
        strTemp = "A-250240-002_1/"
        '-------------------------------------
        'A-250240
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTemp & "被保険者番号/被保険者番号4桁", objTopNode)
        ' Cells 3–5 hold the three parts of the insured-person number and cells 6–8 hold the
        ' office number; each trimmed value goes to one fixed element path.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTemp & "被保険者番号/被保険者番号6桁", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTemp & "被保険者番号/被保険者番号CD", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTemp & "事業所番号/事業所番号4桁", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTemp & "事業所番号/事業所番号6桁", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTemp & "事業所番号/事業所番号CD", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTemp & "フリガナ", objTopNode)
        ' Cells 9 and 10 give the reading and name of the person who reached sixty; 11–15 give the
        ' office name, location and three-part phone number.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTemp & "六十歳に達した者の氏名", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTemp & "事業所/名称", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTemp & "事業所/所在地", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTemp & "事業所/電話番号/市外局番", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTemp & "事業所/電話番号/市内局番", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTemp & "事業所/電話番号/加入者番号", objTopNode)
        ' Postal code in two parts, then address and three-part phone number, from cells 16–21.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTemp & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTemp & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTemp & "六十歳に達した者の住所又は居所/住所", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTemp & "六十歳に達した者の住所又は居所/電話番号/市外局番", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTemp & "六十歳に達した者の住所又は居所/電話番号/市内局番", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTemp & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objTopNode)
        ' Dates are split into era, year, month and day elements, here cells 22–25, with the birth
        ' date following in 26–29.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTemp & "六十歳に達した日等の年月日/年号", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTemp & "六十歳に達した日等の年月日/年", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTemp & "六十歳に達した日等の年月日/月", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTemp & "六十歳に達した日等の年月日/日", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTemp & "六十歳に達した者の生年月日/年号", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTemp & "六十歳に達した者の生年月日/年", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strTemp & "六十歳に達した者の生年月日/月", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTemp & "六十歳に達した者の生年月日/日", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTemp & "事業主/住所", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTemp & "事業主/氏名", objTopNode)
        ' The cell order breaks here: cell 406 is written between cells 31 and 32, so cell
        ' position and write order differ, and both must be kept when editing.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), strTemp & "確認印又は自筆による署名", objTopNode)
        ' Month and day of the day after the sixty date, cells 32 and 33.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTemp & "六十歳に達した日等の翌日/月", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTemp & "六十歳に達した日等の翌日/日", objTopNode)
        ' The first wage line (cells 34–43) is written with plain paths. The repeating table below
        ' uses SetXMLItemAcc2 with a row number instead.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTemp & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTemp & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTemp & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTemp & "賃金支払状況等1/賃金支払対象期間_前日/月", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTemp & "賃金支払状況等1/賃金支払対象期間_前日/日", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTemp & "賃金支払状況等1/賃金支払対象期間_基礎日数", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTemp & "賃金支払状況等1/賃金額A", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTemp & "賃金支払状況等1/賃金額B", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTemp & "賃金支払状況等1/賃金額計", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTemp & "賃金支払状況等1/備考", objTopNode)

        '賃金支払状況
        For intCnt = 0 To 11
            ' Each of the 12 rows uses 14 consecutive cells starting at 44 + intCnt*14. For intCnt
            ' = 0 that is cells 44–57, and for intCnt = 11 it is cells 198–211, ending just before
            ' the remarks cell 212. intCnt + 1 passes a 1-based row number from 1 to 12.
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (intCnt * 14))), strTemp & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (intCnt * 14))), strTemp & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (intCnt * 14))), strTemp & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (intCnt * 14))), strTemp & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", objTopNode)
            ' Here the full field name is the last argument and the parent path stops at the row
            ' element. The month/day lines above instead pass a period element as the path and 月
            ' or 日 as the child.
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (intCnt * 14))), strTemp & "賃金支払状況等2", intCnt + 1, "被保険者期間算定対象期間_基礎日数", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (intCnt * 14))), strTemp & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (intCnt * 14))), strTemp & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (intCnt * 14))), strTemp & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (intCnt * 14))), strTemp & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (intCnt * 14))), strTemp & "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (intCnt * 14))), strTemp & "賃金支払状況等2", intCnt + 1, "賃金額A", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (intCnt * 14))), strTemp & "賃金支払状況等2", intCnt + 1, "賃金額B", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(56 + (intCnt * 14))), strTemp & "賃金支払状況等2", intCnt + 1, "賃金額計", objTopNode)
            ' Fourteenth field of the row. The offsets 44–57 and the stride 14 together must cover
            ' exactly one row's cells, so adding a field changes every line in the loop.
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(57 + (intCnt * 14))), strTemp & "賃金支払状況等2", intCnt + 1, "備考", objTopNode)
        Next

        '賃金に関する特記事項
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), strTemp & "賃金に関する特記事項", objTopNode)

        '-------------------------------------
        '大項目：「社会保険労務士記載欄」
        '-------------------------------------
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), strTemp & "社会保険労務士記載欄/作成年月日/年号", objTopNode)
        ' Cells 213–216 hold the preparation date as era, year, month and day, continuing the run
        ' that began at 213.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), strTemp & "社会保険労務士記載欄/作成年月日/年", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), strTemp & "社会保険労務士記載欄/作成年月日/月", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), strTemp & "社会保険労務士記載欄/作成年月日/日", objTopNode)
        ' Cells 217–222 give the agent indication, name, three-part phone number and a note field.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strTemp & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strTemp & "社会保険労務士記載欄/氏名", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strTemp & "社会保険労務士記載欄/電話番号/市外局番", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strTemp & "社会保険労務士記載欄/電話番号/市内局番", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strTemp & "社会保険労務士記載欄/電話番号/加入者番号", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strTemp & "社会保険労務士記載欄/付記欄", objTopNode)

        '--------------------------------------------------------------------
        '大項目：A-250240-002_2
        '-------------------------------------
        strTemp = "A-250240-002_2/"
        '-------------------------------------

        '賃金支払状況
        For intCnt = 0 To 11
            ' The continuation sheet repeats the same 14-cell layout starting at 235. Row 1 uses
            ' cells 235–248, row 12 uses 389–402, and its remarks follow in 403.
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(235 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(236 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(237 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(238 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", objTopNode)
            ' As in the first table, the day-count, wage and remarks fields pass the row element
            ' as the path and the field name as the last argument.
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(239 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2", intCnt + 1, "被保険者期間算定対象期間_基礎日数", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(240 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(241 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(242 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(243 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(244 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(245 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2", intCnt + 1, "賃金額A", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(246 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2", intCnt + 1, "賃金額B", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(247 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2", intCnt + 1, "賃金額計", objTopNode)
            intLCnt = intLCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(248 + (intCnt * 14))), strTemp & "続紙/賃金支払状況等2", intCnt + 1, "備考", objTopNode)
        Next

        '続紙の賃金に関する特記事項
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), strTemp & "続紙/賃金に関する特記事項", objTopNode)

        ' The two flag cells 404 and 405 are written under the second section's prefix like any
        ' other trimmed text value.
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), strTemp & "check_flg", objTopNode)
        intLCnt = intLCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), strTemp & "check_flg2", objTopNode)

        '書き込みエラーチェック
        If intLCnt <> 0 Then
            ' Code -40 reports that at least one field write returned non-zero. Nothing is saved,
            ' so the working copy on disk remains as copied from the template.
            Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
            ' References are dropped before returning -1.
            objTopNode = Nothing
            objDom = Nothing
            Exit Function

        End If

        'XMLファイル保存
        intRcode = basXMLAccess.XMLSave(strDestName, objDom)
        ' Writes the filled document back to the working-copy path that was loaded.
        If intRcode <> 0 Then
            ' Code -46 marks a save failure.
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            objDom = Nothing
            objTopNode = Nothing
            ' Returns -1; the working copy on disk is not updated.
            Exit Function
        End If
        '--------------------------------------------------

        'ファイルタイトル
        strTemp = GetFileName(strDestName)

        '格納先指定
        intRcode = AppointSetFolder(strDestName, intSinSetNum + 1, strTemp)
        '格納先指定に失敗
        If intRcode <> 0 Then
            'エラーログ出力
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
            'XMLファイル解放
            objDom = Nothing
            ' The saved XML stays on disk, but strTempFileName(0) is left untouched, so the caller
            ' receives no file name for this form.
            objTopNode = Nothing
            Exit Function
        End If

        '成功の場合：XMLテンポラリファイル_セット数_実行連番_申請書ID_管理番号.XML
        strSinseiUnit.strTempFileName(0) = strTemp

        'ログ出力
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'XMLファイル解放
        objDom = Nothing
        ' References are released only after the file name is recorded and completion is logged.
        objTopNode = Nothing

        ' Success is set only here, after writing, saving, placement and recording of the name
        ' have all succeeded; every earlier exit leaves -1.
        SetXML20793_2 = 0

    End Function
    '対象外↑↑↑
    '↑(2015.12.22)申請書不備 一括修正------------------------------------------------------------------------------------------

End Module
