' Fills a fresh copy of a template XML form with the cells of one input line and files the result
' for one submission set. The template is copied to a working file, loaded with its "DataRoot"
' node, and each cell is trimmed and written to a named element path under that node. Return codes
' of all writes are summed and checked once. Only if that sum is zero is the document saved,
' placed by basIkkatuRun.AppointSetFolder, and its temporary file name stored in the caller's unit
' structure. Each failure step logs a code through ErrLogMake and returns -1; success returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports MSXML2
Module basSetXML20852_2

    ''' <summary>
    ''' Shared stem of the file names used below: the template is &lt;app
    ''' folder&gt;\XML\&lt;FileID&gt;.xml and the working copy is the same name with "_01" appended.
    ''' </summary>
    Private Const FileID As String = "495000020852030678"

    ''' <summary>
    ''' strFileLineData supplies the cell values by fixed index, intSinSetNum is turned into a
    ''' 1-based set number (intSinSetNum + 1) for folder placement and the log, and strSinseiUnit is
    ''' ByRef so the temporary file name can be handed back in slot 0.
    ''' </summary>
    Public Function SetXML20852_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        Dim XMLDom As MSXML2.DOMDocument60 ''2015/7/1 Mod XMLの読み込み（MSXML)のバージョン変更
        ' Receives the DataRoot node from XMLLoad; every element path written below is resolved
        ' relative to this node, while XMLDom is kept only for the final save.
        Dim XmlNode As MSXML2.IXMLDOMNode

        Dim intRet As Short
        Dim rtn As Short

        Dim strSinseiUnitTempFileName As String

        Dim strXMLRoot As String

        Dim strBaseXML As String
        Dim strCopyXML As String
        Dim intNumYen As Short

        XMLDom = New MSXML2.DOMDocument60 ''2015/7/1 Mod XMLの読み込み（MSXML)のバージョン変更

        XmlNode = Nothing

        ' Start at -1 so that every Exit Function below reports failure without setting the return
        ' value again; only the last step changes it to 0.
        SetXML20852_2 = -1
        ' Running sum of every writer's return code, tested once after all fields are written.
        intRet = 0

        '雛形XML（URL）
        strBaseXML = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        '書き込み用XMLに設定
        FileCopy(strBaseXML, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        ' The FileCopy above overwrites the working copy on every call, so each line starts from
        ' the untouched template and the template itself is never edited. FileCopy raises a
        ' runtime error if the template is missing, and nothing here catches it.
        strCopyXML = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' Loads the working copy and returns its "DataRoot" node through XmlNode; a nonzero result
        ' logs -42 and leaves with -1 before any field is written.
        rtn = basXMLAccess.XMLLoad(strCopyXML, "DataRoot", XMLDom, XmlNode)
        If rtn <> 0 Then

            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        ' Prefix for the first sheet of the form; the paths below are slash-separated element
        ' names appended to it.
        strXMLRoot = "A-250073-102_1/"

        ' Cells 3 through 43 map in order onto fixed elements of the first sheet; each value is
        ' trimmed of leading and trailing spaces before writing.
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strXMLRoot & "被保険者番号/被保険者番号4桁", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strXMLRoot & "被保険者番号/被保険者番号6桁", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strXMLRoot & "被保険者番号/被保険者番号CD", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strXMLRoot & "事業所番号/事業所番号4桁", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strXMLRoot & "事業所番号/事業所番号6桁", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strXMLRoot & "事業所番号/事業所番号CD", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strXMLRoot & "フリガナ", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strXMLRoot & "六十歳に達した者の氏名", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strXMLRoot & "事業所/名称", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strXMLRoot & "事業所/所在地", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strXMLRoot & "事業所/電話番号/市外局番", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strXMLRoot & "事業所/電話番号/市内局番", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strXMLRoot & "事業所/電話番号/加入者番号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strXMLRoot & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strXMLRoot & "六十歳に達した者の住所又は居所/郵便番号/町域番号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strXMLRoot & "六十歳に達した者の住所又は居所/住所", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strXMLRoot & "六十歳に達した者の住所又は居所/電話番号/市外局番", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strXMLRoot & "六十歳に達した者の住所又は居所/電話番号/市内局番", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strXMLRoot & "六十歳に達した者の住所又は居所/電話番号/加入者番号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strXMLRoot & "六十歳に達した日等の年月日/年号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strXMLRoot & "六十歳に達した日等の年月日/年", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strXMLRoot & "六十歳に達した日等の年月日/月", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strXMLRoot & "六十歳に達した日等の年月日/日", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strXMLRoot & "六十歳に達した者の生年月日/年号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strXMLRoot & "六十歳に達した者の生年月日/年", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strXMLRoot & "六十歳に達した者の生年月日/月", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strXMLRoot & "六十歳に達した者の生年月日/日", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strXMLRoot & "事業主/住所", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strXMLRoot & "事業主/氏名", XmlNode)
        ' Cell 406 is read here, out of numeric order, for the signature element. Each line pairs
        ' its own index with its own path, so line order affects only the order of writes, not
        ' which cell goes where.
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), strXMLRoot & "確認印又は自筆による署名", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strXMLRoot & "六十歳に達した日等の翌日/月", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strXMLRoot & "六十歳に達した日等の翌日/日", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strXMLRoot & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strXMLRoot & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strXMLRoot & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strXMLRoot & "賃金支払状況等1/賃金支払対象期間_前日/月", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strXMLRoot & "賃金支払状況等1/賃金支払対象期間_前日/日", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strXMLRoot & "賃金支払状況等1/賃金支払対象期間_基礎日数", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strXMLRoot & "賃金支払状況等1/賃金額A", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strXMLRoot & "賃金支払状況等1/賃金額B", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strXMLRoot & "賃金支払状況等1/賃金額計", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strXMLRoot & "賃金支払状況等1/備考", XmlNode)

        ' Twelve repeated rows, each taking 14 consecutive cells starting at 44 + 14 × row. Row 0
        ' uses cells 44–57, row 1 uses 58–71, and row 11 uses 198–211, so the block covers cells
        ' 44–211. The 1-based row number (intNumYen + 1) picks the occurrence, and the last
        ' argument names the child element to set.
        For intNumYen = 0 To 11
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/被保険者期間算定対象期間_開始", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/被保険者期間算定対象期間_開始", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/被保険者期間算定対象期間_終了", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/被保険者期間算定対象期間_終了", intNumYen + 1, "日", XmlNode)
            ' For day counts, amounts and remarks the path stops at the repeated group and the
            ' field name goes in the last argument. For the start and end dates above, the path
            ' goes one level deeper and 月 or 日 is passed instead. The row number therefore applies
            ' to the last element of the path in both forms.
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2", intNumYen + 1, "被保険者期間算定対象期間_基礎日数", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/賃金支払対象期間_開始", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/賃金支払対象期間_開始", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/賃金支払対象期間_終了", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2/賃金支払対象期間_終了", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2", intNumYen + 1, "賃金支払対象期間_基礎日数", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2", intNumYen + 1, "賃金額A", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2", intNumYen + 1, "賃金額B", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(56 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2", intNumYen + 1, "賃金額計", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(57 + (intNumYen * 14))), strXMLRoot & "賃金支払状況等2", intNumYen + 1, "備考", XmlNode)

        Next

        ' Cells 212–222 continue directly after the last row cell, 211.
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), strXMLRoot & "賃金に関する特記事項", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), strXMLRoot & "社会保険労務士記載欄/作成年月日/年号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), strXMLRoot & "社会保険労務士記載欄/作成年月日/年", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), strXMLRoot & "社会保険労務士記載欄/作成年月日/月", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), strXMLRoot & "社会保険労務士記載欄/作成年月日/日", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strXMLRoot & "社会保険労務士記載欄/提出代行者_事務代理者の表示", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strXMLRoot & "社会保険労務士記載欄/氏名", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strXMLRoot & "社会保険労務士記載欄/電話番号/市外局番", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strXMLRoot & "社会保険労務士記載欄/電話番号/市内局番", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strXMLRoot & "社会保険労務士記載欄/電話番号/加入者番号", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strXMLRoot & "社会保険労務士記載欄/付記欄", XmlNode)

        ' Prefix switches to the second sheet; the continuation rows below sit under 続紙 in that
        ' subtree.
        strXMLRoot = "A-250073-102_2/"

        ' Same 14-cell row layout as the first sheet, starting at 235: row 0 uses cells 235–248
        ' and row 11 uses 389–402. Cell 403 below follows immediately.
        For intNumYen = 0 To 11
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(235 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(236 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(237 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(238 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(239 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2", intNumYen + 1, "被保険者期間算定対象期間_基礎日数", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(240 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/賃金支払対象期間_開始", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(241 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/賃金支払対象期間_開始", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(242 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/賃金支払対象期間_終了", intNumYen + 1, "月", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(243 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2/賃金支払対象期間_終了", intNumYen + 1, "日", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(244 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2", intNumYen + 1, "賃金支払対象期間_基礎日数", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(245 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2", intNumYen + 1, "賃金額A", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(246 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2", intNumYen + 1, "賃金額B", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(247 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2", intNumYen + 1, "賃金額計", XmlNode)
            intRet += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(248 + (intNumYen * 14))), strXMLRoot & "続紙/賃金支払状況等2", intNumYen + 1, "備考", XmlNode)

        Next
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), strXMLRoot & "続紙/賃金に関する特記事項", XmlNode)
        ' Cells 404 and 405 fill the two flag elements; together with cell 406 above they are the
        ' highest indexes this function reads.
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), strXMLRoot & "check_flg", XmlNode)
        intRet += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), strXMLRoot & "check_flg2", XmlNode)

        ' Because the sum is checked only here, every write is attempted even after an early one
        ' fails. On failure the partly filled document is not saved, so the working copy on disk
        ' still holds the unmodified template.
        If intRet <> 0 Then

            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "") 'XML情報を設定できません。
            ' Drops the node and document references before leaving; each exit after the load
            ' repeats this pair.
            XmlNode = Nothing
            XMLDom = Nothing
            Exit Function

        End If

        ' Writes the filled document back over the working copy path, and the next step moves it
        ' on from there; a nonzero result logs -46 and returns -1.
        rtn = basXMLAccess.XMLSave(strCopyXML, XMLDom)
        If rtn <> 0 Then

            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            XmlNode = Nothing
            XMLDom = Nothing
            Exit Function
        End If

        ''一時ファイル名称の決定 ''一時フォルダも生成
        strSinseiUnitTempFileName = basIkkatuRun.GetFileName(strCopyXML)
        ' The name comes from the working copy path. The working path, the 1-based set number and
        ' that name are then passed to AppointSetFolder, which also creates the temporary folder.
        ' A nonzero result logs -41 and returns -1, and the caller's structure is left unchanged.
        rtn = basIkkatuRun.AppointSetFolder(strCopyXML, intSinSetNum + 1, strSinseiUnitTempFileName)
        If rtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            XmlNode = Nothing
            XMLDom = Nothing
            Exit Function
        End If
        ' Only slot 0 is set, and only after the file has been placed, so the caller sees a name
        ' only for a successfully placed file.
        strSinseiUnit.strTempFileName(0) = strSinseiUnitTempFileName

        ' The progress log line carries the 1-based set number, matching the number passed to
        ' AppointSetFolder.
        basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        XmlNode = Nothing
        XMLDom = Nothing

        ' Reached only after loading, all field writes, saving and folder placement have all
        ' succeeded.
        SetXML20852_2 = 0

    End Function

End Module
