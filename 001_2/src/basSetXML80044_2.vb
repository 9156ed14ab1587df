' Builds one application XML file from a single parsed input line. A fixed template named by
' FileID is copied to a working file, which is then loaded, filled item by item from
' strFileLineData.strFileCellData, saved, and placed into the folder for the current set. Items
' for the first sheet are written under the A-250240-002_1/ prefix and items for the continuation
' sheet under A-250240-002_2/. Two loops fill twelve repeated wage rows, one loop on each sheet.
' The result of every item write is added to one counter, and the save and folder steps run only
' if that counter is zero; the function returns 0 on success and -1 on any failure, after logging
' an error code.
Option Strict Off
Option Explicit On

''' <summary>
''' Holds only the one public builder; FileID is its only state and fixes both the template name and
''' the working-copy name.
''' </summary>
Module basSetXML80044_2
    ' ファイルID
    Private Const FileID As String = "495008680044800441"

    '※※※add 2004/06/22 この帳票から、ver1.8のため帳票修正
    Public Function SetXML80044_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' Receives the loaded working copy from XMLLoad and is later handed to XMLSave; the caller
        ' never sees this document.
        Dim xmlDom As New MSXML2.DOMDocument60
        Dim xmlRes As Short

        Dim wrkItem As MSXML2.IXMLDOMNode
        Dim i As Short

        Dim intRetCd As Short

        ' Running total of the values returned by every item write; the file is saved only if the
        ' total is still 0 after the last write.
        Dim intSetCount As Short
        Dim strFName As String
        Dim strFullPath, strFullPath01 As String

        Dim strAcc2Value As String

        wrkItem = Nothing
        ' Starting at -1 means every Exit Function below returns failure without setting the value
        ' again; only the final line sets 0.
        SetXML80044_2 = -1
        intSetCount = 0

        'テンプレートファイルを解凍フォルダにコピー
        strFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template is copied to a _01 working file so that the template stays unchanged; all
        ' loading, editing and saving below touch only the copy, whose path is built on the next
        ' line.
        FileCopy((strFullPath), My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        strFullPath01 = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' wrkItem comes back from the load and is the node passed to every write call. If the load
        ' fails, error -42 is logged and -1 is returned before any item is touched.
        intRetCd = basXMLAccess.XMLLoad(strFullPath01, "DataRoot", xmlDom, wrkItem)
        ' Every error log in this function is tagged with the shared value
        ' basIkkatuRun.intSinseiNum, not with the intSinSetNum parameter.
        If intRetCd <> 0 Then
            '例外エラー
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum)
            Exit Function
        End If


        'XML書き込み (ヘッダー情報 共通部分)
        '--------------<START>--------------
        ' ※ ID指定の書込み
        strAcc2Value = "A-250240-002_1/"

        ' Cells 3 to 31 map one-to-one, in order, onto the first-sheet header items; each value is
        ' trimmed before it is written.
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strAcc2Value & "被保険者番号/被保険者番号4桁", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strAcc2Value & "被保険者番号/被保険者番号6桁", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strAcc2Value & "被保険者番号/被保険者番号CD", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strAcc2Value & "事業所番号/事業所番号4桁", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strAcc2Value & "事業所番号/事業所番号6桁", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strAcc2Value & "事業所番号/事業所番号CD", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strAcc2Value & "フリガナ", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strAcc2Value & "六十歳に達した者の氏名", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strAcc2Value & "事業所/名称", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strAcc2Value & "事業所/所在地", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strAcc2Value & "事業所/電話番号/市外局番", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strAcc2Value & "事業所/電話番号/市内局番", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strAcc2Value & "事業所/電話番号/加入者番号", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strAcc2Value & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strAcc2Value & "六十歳に達した者の住所又は居所/郵便番号/町域番号", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strAcc2Value & "六十歳に達した者の住所又は居所/住所", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strAcc2Value & "六十歳に達した者の住所又は居所/電話番号/市外局番", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strAcc2Value & "六十歳に達した者の住所又は居所/電話番号/市内局番", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strAcc2Value & "六十歳に達した者の住所又は居所/電話番号/加入者番号", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strAcc2Value & "六十歳に達した日等の年月日/年号", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strAcc2Value & "六十歳に達した日等の年月日/年", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strAcc2Value & "六十歳に達した日等の年月日/月", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strAcc2Value & "六十歳に達した日等の年月日/日", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strAcc2Value & "六十歳に達した者の生年月日/年号", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strAcc2Value & "六十歳に達した者の生年月日/年", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strAcc2Value & "六十歳に達した者の生年月日/月", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strAcc2Value & "六十歳に達した者の生年月日/日", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strAcc2Value & "事業主/住所", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strAcc2Value & "事業主/氏名", wrkItem)
        ' This item takes cell 406, the last cell read, rather than the next cell in sequence, so
        ' the header block reads cells 3-31 and then 406 before resuming at 32.
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), strAcc2Value & "確認印又は自筆による署名", wrkItem)


        ' Cells 32-43 resume the sequence and fill the single fixed wage row of the first
        ' wage-status group, ahead of the repeated rows.
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strAcc2Value & "六十歳に達した日等の翌日/月", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strAcc2Value & "六十歳に達した日等の翌日/日", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strAcc2Value & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strAcc2Value & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strAcc2Value & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strAcc2Value & "賃金支払状況等1/賃金支払対象期間_前日/月", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strAcc2Value & "賃金支払状況等1/賃金支払対象期間_前日/日", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strAcc2Value & "賃金支払状況等1/賃金支払対象期間_基礎日数", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strAcc2Value & "賃金支払状況等1/賃金額A", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strAcc2Value & "賃金支払状況等1/賃金額B", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strAcc2Value & "賃金支払状況等1/賃金額計", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strAcc2Value & "賃金支払状況等1/備考", wrkItem)

        ' Twelve wage rows, each taking 14 consecutive cells starting at 44 + i*14. Row 1 (i=0)
        ' uses cells 44-57 and row 12 (i=11) uses 198-211, which is why the next fixed item starts
        ' at cell 212. The row number i+1 and the leaf name go to SetXMLItemAcc2 as arguments
        ' separate from the path, so the same path prefix serves all twelve rows.
        For i = 0 To 11
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), strAcc2Value & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), strAcc2Value & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), strAcc2Value & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), strAcc2Value & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", wrkItem)
            ' For the day-count, amount and remarks columns the leaf is the column name itself,
            ' while start and end dates use month and day leaves under a period path.
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), strAcc2Value & "賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), strAcc2Value & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), strAcc2Value & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), strAcc2Value & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), strAcc2Value & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), strAcc2Value & "賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), strAcc2Value & "賃金支払状況等2", i + 1, "賃金額A", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), strAcc2Value & "賃金支払状況等2", i + 1, "賃金額B", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(56 + i * 14)), strAcc2Value & "賃金支払状況等2", i + 1, "賃金額計", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(57 + i * 14)), strAcc2Value & "賃金支払状況等2", i + 1, "備考", wrkItem)
        Next i


        ' Cells 212-222 finish the first sheet: a free-text item, then the preparer block of date,
        ' label, name, phone and note.
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), strAcc2Value & "賃金に関する特記事項", wrkItem)

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), strAcc2Value & "社会保険労務士記載欄/作成年月日/年号", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), strAcc2Value & "社会保険労務士記載欄/作成年月日/年", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), strAcc2Value & "社会保険労務士記載欄/作成年月日/月", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), strAcc2Value & "社会保険労務士記載欄/作成年月日/日", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strAcc2Value & "社会保険労務士記載欄/提出代行者_事務代理者の表示", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strAcc2Value & "社会保険労務士記載欄/氏名", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strAcc2Value & "社会保険労務士記載欄/電話番号/市外局番", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strAcc2Value & "社会保険労務士記載欄/電話番号/市内局番", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strAcc2Value & "社会保険労務士記載欄/電話番号/加入者番号", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strAcc2Value & "社会保険労務士記載欄/付記欄", wrkItem)


        '★★この下は続紙のため、IDを別にする
        strAcc2Value = "A-250240-002_2/"

        ' The prefix was switched just above, so every later write goes to the continuation sheet.
        ' These rows start at cell 235: row 1 uses 235-248 and row 12 (i=11) uses 389-402, leaving
        ' cell 403 for the item after the loop.
        For i = 0 To 11
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(235 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(236 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(237 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(238 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(239 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(240 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(241 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(242 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(243 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(244 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(245 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2", i + 1, "賃金額A", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(246 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2", i + 1, "賃金額B", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(247 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2", i + 1, "賃金額計", wrkItem)
            intSetCount = intSetCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(248 + i * 14)), strAcc2Value & "続紙/賃金支払状況等2", i + 1, "備考", wrkItem)
        Next i

        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), strAcc2Value & "続紙/賃金に関する特記事項", wrkItem)

        ' Cells 404 and 405 fill two flag items under the continuation prefix; they are written
        ' like any other item, so they also count toward intSetCount.
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), strAcc2Value & "check_flg", wrkItem)
        intSetCount = intSetCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), strAcc2Value & "check_flg2", wrkItem)
        ' One check covers all the writes above. Any nonzero total logs -40 and returns -1 without
        ' saving, so the working copy on disk keeps the content copied from the template.
        If intSetCount <> 0 Then
            '例外エラー
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum)
            ' The DOM and node references are dropped before this exit and each later exit,
            ' including the success path.
            wrkItem = Nothing
            xmlDom = Nothing
            Exit Function
        End If


        'xmlファイルを保存(型名をつけておく)
        xmlRes = basXMLAccess.XMLSave(strFullPath01, xmlDom)
        ' XMLSave writes back over the _01 working copy, not the template. A nonzero result logs
        ' -46 and returns -1, so the folder step never receives an unsaved file.
        If xmlRes <> 0 Then
            '例外エラー
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum)
            wrkItem = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        'テンプレートファイルを解凍フォルダにコピーした
        '(帳簿単位)フォルダ内にコピーする
        strFName = basIkkatuRun.GetFileName(strFullPath01)
        ' Places the saved working copy into the folder for this set. The set number is passed as
        ' intSinSetNum + 1, the same one-based number used in the log line below, so set index 0
        ' becomes set 1. A failure logs -41.
        intRetCd = basIkkatuRun.AppointSetFolder(strFullPath01, intSinSetNum + 1, strFName)
        If intRetCd <> 0 Then
            '例外エラー
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum)
            wrkItem = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        ' The file name, taken from the working copy's path, is stored in slot 0 of the ByRef
        ' strSinseiUnit so the caller learns which file this set produced; this happens only after
        ' every earlier step has succeeded.
        strSinseiUnit.strTempFileName(0) = strFName
        ' With intSinSetNum = 2 the message begins "3 セット目", matching the folder number passed
        ' above.
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        wrkItem = Nothing
        xmlDom = Nothing
        SetXML80044_2 = 0
    End Function
End Module
