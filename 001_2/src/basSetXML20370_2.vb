' Fills one XML application form from a row of input cells and hands the finished file on to a
' per-set folder. SetXML20370_2 copies a fixed template under the application's XML folder to a
' working file and loads it. It then walks cell indices 3 to 478 of
' strFileLineData.strFileCellData and writes each non-blank cell to a path below the loaded root
' through basXMLAccess: single fields go through XMLItemWrite, and two 12-row tables of 15 cells
' per row go through XMLItemAcc2 with a row number. A failed load, a nonzero sum of write codes, a
' failed save or a failed folder step logs a code through basErrLogMake and returns -1. Only when
' every step succeeds is the saved file's name stored in strSinseiUnit.strTempFileName(0) and 0
' returned.
Option Strict Off
Option Explicit On

''' <summary>
''' Holds only SetXML20370_2 and keeps no state of its own; the shared values it reads, such as
''' intSinseiNum, and the helpers it calls live in basIkkatuRun, basXMLAccess, basErrLogMake and
''' basIkkatu.
''' </summary>
Module basSetXML20370_2
    '   ***************************************************************************
    '   機能        : 引数で指定された情報をXMLファイルの指定された要素を更新する
    '   機能説明    :
    '   引数        : ByRef strFileLineData As T_FileData       ：   [IN] ファイルからの読込情報
    '             : ByVal intSinSetNum As Short            ：   [IN] 申請セット数
    '             : ByRef strSinseiUnit As ikkatuFileSetUnit         :   [OUT]
    '   戻り値      : 0ー成功、-1－失敗
    '   機能詳細    :
    '   備考        :
    '   ***************************************************************************
Public Function SetXML20370_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' Row counter of both table loops, 0 to 11; it becomes the one-based row number 1 to 12
        ' through CShort(i + 1) and also sets each row's cell offset through i * 15.
        Dim i As Short
        ' Holds the code of the latest helper call and is reused for the load, every write, the
        ' save and the folder step, so each test must read it right after the call that set it.
        Dim intRet As Short
        ' Running sum of the write return codes; it is tested only once, after the last write, so
        ' a failing write does not stop the writes that follow it.
        Dim intErrCnt As Short
        ' Passed to every write as the base that the relative paths are resolved against; XMLLoad
        ' receives it together with the root name "DataRoot".
        Dim objXNode As MSXML2.IXMLDOMNode

        ' Names the template first and, from the copy onward, the working copy; the working copy
        ' is the file that is loaded, saved and passed to AppointSetFolder.
        Dim strFileName As String
        ' Takes three prefixes in turn: "A-250046-004_1/", then "A-250046-004_2/続紙_", then
        ' "A-250046-004_2/". Each field name is appended to the current prefix, so the order of
        ' these assignments decides which group a cell lands in.
        Dim strInsertPath As String        '   挿入するパス
        ' Receives the bare file name from GetFileName; the same value is passed to
        ' AppointSetFolder and stored in strSinseiUnit as the result.
        Dim strBuff As String

        ' Each call creates a new MSXML 6 DOM document, and its content comes from loading the
        ' working copy, so nothing in it carries over from an earlier call.
        Dim objXDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class

        '   エラー件数のクリア
        intErrCnt = 0

        ' Cleared before the load, so the node variable holds nothing from earlier code when
        ' XMLLoad runs.
        objXNode = Nothing


        '   ********************************************
        '   テンプレートファイルからテンポラリファイルの作成
        '   ********************************************


        '   仮にテンプレートファイル名称を設定
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020370029902.xml"

        '    複写
        FileCopy(strFileName, My.Application.Info.DirectoryPath & "\XML\" & "495000020370029902_01.xml")
        ' From here on only the copy is touched, so the template keeps its content for the next
        ' call. The copy's path is fixed, so every call reuses the same working file name, and the
        ' copy step must run before the load.
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020370029902_01.xml"


        '   ********************************************
        '   XMLロード
        '   ********************************************
        intRet = basXMLAccess.XMLLoad(strFileName, "DataRoot", objXDoc, objXNode)
        ' A nonzero load result ends the call at once: no write or save is attempted.
        If intRet <> 0 Then
            ' The log call gets the current intSinseiNum from basIkkatuRun and an empty third
            ' argument; each failure branch below differs only in the code it passes, here -42.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            ' Assigning to the function name sets the return value; the GoTo that follows skips to
            ' the exit label, where no further statements run.
            SetXML20370_2 = -1
            GoTo SetXML20370_Exit

        End If

        '   続紙2（2枚目用）
        strInsertPath = "A-250046-004_1/"

        ' Every block follows the same rule. A cell that Trim reduces to "" (empty or spaces only)
        ' is skipped, so the template's own value stays in place. A non-blank cell is written as
        ' it stands, untrimmed, to the current prefix plus the field name; for example, cell 3
        ' goes to "A-250046-004_1/被保険者番号/被保険者番号4桁".
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            '   被保険者番号/被保険者番号4桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), strInsertPath & "被保険者番号/被保険者番号4桁", objXNode)
            ' The return code is added, not tested, so processing goes on to the next cell
            ' whatever the result; a single nonzero code anywhere is enough to fail the whole call
            ' at the check after the last write.
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 3 to 5 fill the three parts of one number group in path order (4桁, 6桁, CD), and
        ' cells 6 to 8 fill the same three parts of a second group.
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            '   被保険者番号/被保険者番号6桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), strInsertPath & "被保険者番号/被保険者番号6桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            '   被保険者番号/被保険者番号CD
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), strInsertPath & "被保険者番号/被保険者番号CD", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Each part is its own element, so a row that supplies only some parts leaves the other
        ' parts at their template values; this function does not check that the three parts belong
        ' together.
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            '   事業所番号/事業所番号4桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), strInsertPath & "事業所番号/事業所番号4桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            '   事業所番号/事業所番号6桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), strInsertPath & "事業所番号/事業所番号6桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            '   事業所番号/事業所番号CD
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), strInsertPath & "事業所番号/事業所番号CD", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 9 and 10 are written directly under the prefix, with no intermediate group in the
        ' path.
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            '   離職者氏名_フリガナ
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), strInsertPath & "離職者氏名_フリガナ", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            '   離職者氏名
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), strInsertPath & "離職者氏名", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 11 to 14 split one date into era, year, month and day, each in its own element;
        ' nothing here requires all four to be present, so a partial date is written as given.
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            '   離職年月日/年号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), strInsertPath & "離職年月日/年号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            '   離職年月日/年
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), strInsertPath & "離職年月日/年", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' The month cell is written as text; no range check such as 1 to 12 is made before the
        ' write.
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            '   離職年月日/月
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), strInsertPath & "離職年月日/月", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            '   離職年月日/日
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), strInsertPath & "離職年月日/日", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 15 to 19 cover the name, the address and three separate phone number parts of one
        ' group.
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            '   事業所/名称
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), strInsertPath & "事業所/名称", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            '   事業所/所在地
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), strInsertPath & "事業所/所在地", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' The phone number arrives already split into three cells (17, 18, 19); the code never
        ' joins or splits it.
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            '   事業所/電話番号/市外局番
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), strInsertPath & "事業所/電話番号/市外局番", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            '   事業所/電話番号/市内局番
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), strInsertPath & "事業所/電話番号/市内局番", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            '   事業所/電話番号/加入者番号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), strInsertPath & "事業所/電話番号/加入者番号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 20 to 25 fill the two postal code parts, the address and the three phone parts of
        ' the address group, in that order.
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            '   離職者の住所又は居所/郵便番号/配達局番号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), strInsertPath & "離職者の住所又は居所/郵便番号/配達局番号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            '   離職者の住所又は居所/郵便番号/町域番号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), strInsertPath & "離職者の住所又は居所/郵便番号/町域番号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cell 22 is the only free-text field in this group; the postal code and phone parts
        ' around it are split into separate cells.
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            '   離職者の住所又は居所/住所
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), strInsertPath & "離職者の住所又は居所/住所", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            '   離職者の住所又は居所/電話番号/市外局番
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), strInsertPath & "離職者の住所又は居所/電話番号/市外局番", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            '   離職者の住所又は居所/電話番号/市内局番
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), strInsertPath & "離職者の住所又は居所/電話番号/市内局番", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            '   離職者の住所又は居所/電話番号/加入者番号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), strInsertPath & "離職者の住所又は居所/電話番号/加入者番号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 26 to 28 fill the address and the two name lines of one group; the continuation
        ' page later fills the same field names from cells 291 to 293.
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            '   事業主/住所
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), strInsertPath & "事業主/住所", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            '   事業主/氏名_上段
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), strInsertPath & "事業主/氏名_上段", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            '   事業主/氏名_下段
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), strInsertPath & "事業主/氏名_下段", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 29 and 30 supply only a month and a day; there is no year element under this
        ' group.
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            '   離職日の翌日/月
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), strInsertPath & "離職日の翌日/月", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            '   離職日の翌日/日
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), strInsertPath & "離職日の翌日/日", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 31 to 40 fill the single-row group 賃金支払状況等1 through plain XMLItemWrite, unlike the
        ' 12-row group 賃金支払状況等2 that follows, which needs a row number.
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            '   賃金支払状況等1/被保険者期間算定対象期間_開始/月
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), strInsertPath & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' The start of the period is split into month (31) and day (32), each nested one level
        ' deeper under the _開始 group.
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            '   賃金支払状況等1/被保険者期間算定対象期間_開始/日
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), strInsertPath & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            '   賃金支払状況等1/賃金支払基礎日数
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), strInsertPath & "賃金支払状況等1/賃金支払基礎日数", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 34 and 35 are a second start date, kept apart from the first by a different
        ' sub-group name in the path.
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            '   賃金支払状況等1/賃金支払対象期間_開始/月
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), strInsertPath & "賃金支払状況等1/賃金支払対象期間_開始/月", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            '   賃金支払状況等1/賃金支払対象期間_開始/日
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), strInsertPath & "賃金支払状況等1/賃金支払対象期間_開始/日", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            '   賃金支払状況等1/賃金支払対象期間_基礎日数
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), strInsertPath & "賃金支払状況等1/賃金支払対象期間_基礎日数", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Amounts 37, 38 and 39 are each written as given; no total is computed from A and B here,
        ' so the 計 element holds whatever the input row carries.
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            '   賃金支払状況等1/賃金額A
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), strInsertPath & "賃金支払状況等1/賃金額A", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            '   賃金支払状況等1/賃金額B
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), strInsertPath & "賃金支払状況等1/賃金額B", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            '   賃金支払状況等1/賃金額計
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), strInsertPath & "賃金支払状況等1/賃金額計", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cell 40 is the last cell before the table, which therefore begins at 41.
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            '   賃金支払状況等1/備考
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), strInsertPath & "賃金支払状況等1/備考", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' A table of 12 rows with 15 consecutive cells per row, starting at cell 41. Row i reads
        ' cells 41 + i*15 to 55 + i*15, so i = 0 reads 41 to 55 and i = 11 reads 206 to 220. That
        ' is why the single fields resume at cell 221.
        For i = 0 To 11
            ' XMLItemAcc2 takes the fixed first argument 2, the value, a group path, the one-based
            ' row number CShort(i + 1) and a child element name. Here the value goes into the "月"
            ' child under the period group of row i + 1; for i = 0 and cell 41 that is row 1.
            If Trim(strFileLineData.strFileCellData(41 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(41 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Same group path and row as the previous call but the "日" child, so the month and day
            ' of one date are two calls with the same row number.
            If Trim(strFileLineData.strFileCellData(42 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(42 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Columns 3 and 4 of the row (offsets 43 and 44) mirror the start-date pair for the
            ' period's end.
            If Trim(strFileLineData.strFileCellData(43 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(43 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(44 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(44 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Column 5 of the row (offset 45) is written through the same call form, with its own
            ' group name and the "月" child.
            If Trim(strFileLineData.strFileCellData(45 + i * 15)) <> "" Then
                '   賃金支払状況等2/短期雇用特例被保険者
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(45 + i * 15), strInsertPath & "賃金支払状況等2/短期雇用特例被保険者", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' From this column on, several calls pass the table group itself as the path and the
            ' field name as the child, so those fields sit directly under the row rather than
            ' under a sub-group.
            If Trim(strFileLineData.strFileCellData(46 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払基礎日数
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(46 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金支払基礎日数", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Columns 7 to 10 of the row (offsets 47 to 50) are the second date pair, again split
            ' into month and day children under _開始 and _終了 sub-groups.
            If Trim(strFileLineData.strFileCellData(47 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(47 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(48 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(48 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(49 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(49 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(50 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(50 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Column 11 (offset 51) returns to the form where the group path and the field name
            ' are passed separately.
            If Trim(strFileLineData.strFileCellData(51 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_基礎日数
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(51 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Columns 12 to 14 (offsets 52 to 54) are the three amount fields of the row; as on
            ' the single-row group, the total is taken from its own cell and is not computed.
            If Trim(strFileLineData.strFileCellData(52 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金額A
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(52 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金額A", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(53 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金額B
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(53 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金額B", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(54 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金額計
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(54 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金額計", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' This is the 15th and last column of the row; the next row starts at the next cell,
            ' so adding a column would mean changing the stride 15, the loop's offsets and every
            ' later fixed cell index.
            If Trim(strFileLineData.strFileCellData(55 + i * 15)) <> "" Then
                '   賃金支払状況等2/備考
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(55 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "備考", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
        Next i

        ' Cell 221 is the first cell after the 12 × 15 = 180 table cells that began at 41 (41 +
        ' 180 = 221).
        If Trim(strFileLineData.strFileCellData(221)) <> "" Then
            '   賃金に関する特記事項
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(221), strInsertPath & "賃金に関する特記事項", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' From here the code returns to single fields written with XMLItemWrite under the first
        ' prefix.
        If Trim(strFileLineData.strFileCellData(222)) <> "" Then
            '   離職者署名
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(222), strInsertPath & "離職者署名", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 223 to 226 split the creation date into era, year, month and day as four separate
        ' elements, the same way cells 11 to 14 split the first date.
        If Trim(strFileLineData.strFileCellData(223)) <> "" Then
            '   社会保険労務士記載欄/作成年月日/年号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(223), strInsertPath & "社会保険労務士記載欄/作成年月日/年号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(224)) <> "" Then
            '   社会保険労務士記載欄/作成年月日/年
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(224), strInsertPath & "社会保険労務士記載欄/作成年月日/年", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(225)) <> "" Then
            '   社会保険労務士記載欄/作成年月日/月
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(225), strInsertPath & "社会保険労務士記載欄/作成年月日/月", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(226)) <> "" Then
            '   社会保険労務士記載欄/作成年月日/日
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(226), strInsertPath & "社会保険労務士記載欄/作成年月日/日", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cell 227 is written as one element; its value is not interpreted here.
        If Trim(strFileLineData.strFileCellData(227)) <> "" Then
            '   社会保険労務士記載欄/提出代行者_事務代理者の表示
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(227), strInsertPath & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(228)) <> "" Then
            '   社会保険労務士記載欄/氏名
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(228), strInsertPath & "社会保険労務士記載欄/氏名", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 229 to 231 are the three phone parts of this section, in the same order as the
        ' other phone groups.
        If Trim(strFileLineData.strFileCellData(229)) <> "" Then
            '   社会保険労務士記載欄/電話番号/市外局番
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(229), strInsertPath & "社会保険労務士記載欄/電話番号/市外局番", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(230)) <> "" Then
            '   社会保険労務士記載欄/電話番号/市内局番
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(230), strInsertPath & "社会保険労務士記載欄/電話番号/市内局番", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(231)) <> "" Then
            '   社会保険労務士記載欄/電話番号/加入者番号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(231), strInsertPath & "社会保険労務士記載欄/電話番号/加入者番号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If


        ' Cell 232 is the last field of this section on the first page; the continuation page
        ' writes a field with the same name from cell 475.
        If Trim(strFileLineData.strFileCellData(232)) <> "" Then
            '   社会保険労務士記載欄/付記欄
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(232), strInsertPath & "社会保険労務士記載欄/付記欄", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 233 to 251 are choice items of one entry section. Each non-blank cell becomes one
        ' element whose name carries its choice number, and the code imposes no rule on how many
        ' of them may be set together.
        If Trim(strFileLineData.strFileCellData(233)) <> "" Then
            '   離職理由/事業主記入欄/選択1_1
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(233), strInsertPath & "離職理由/事業主記入欄/選択1_1", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(234)) <> "" Then
            '   離職理由/事業主記入欄/選択1_2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(234), strInsertPath & "離職理由/事業主記入欄/選択1_2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(235)) <> "" Then
            '   離職理由/事業主記入欄/選択2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(235), strInsertPath & "離職理由/事業主記入欄/選択2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 236 to 239 are four items numbered 3_1 to 3_4 and follow the 1_x and 2 items in
        ' cell order.
        If Trim(strFileLineData.strFileCellData(236)) <> "" Then
            '   離職理由/事業主記入欄/選択3_1
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(236), strInsertPath & "離職理由/事業主記入欄/選択3_1", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(237)) <> "" Then
            '   離職理由/事業主記入欄/選択3_2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(237), strInsertPath & "離職理由/事業主記入欄/選択3_2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(238)) <> "" Then
            '   離職理由/事業主記入欄/選択3_3
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(238), strInsertPath & "離職理由/事業主記入欄/選択3_3", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(239)) <> "" Then
            '   離職理由/事業主記入欄/選択3_4
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(239), strInsertPath & "離職理由/事業主記入欄/選択3_4", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 240 and 241 start the 4_x items; the next two cells add a further number level.
        If Trim(strFileLineData.strFileCellData(240)) <> "" Then
            '   離職理由/事業主記入欄/選択4_1
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(240), strInsertPath & "離職理由/事業主記入欄/選択4_1", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(241)) <> "" Then
            '   離職理由/事業主記入欄/選択4_2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(241), strInsertPath & "離職理由/事業主記入欄/選択4_2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 242 and 243 carry a third number level (4_3_1, 4_3_2) only in the element name;
        ' the name is passed as one string, so no extra path step is added.
        If Trim(strFileLineData.strFileCellData(242)) <> "" Then
            '   離職理由/事業主記入欄/選択4_3_1
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(242), strInsertPath & "離職理由/事業主記入欄/選択4_3_1", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(243)) <> "" Then
            '   離職理由/事業主記入欄/選択4_3_2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(243), strInsertPath & "離職理由/事業主記入欄/選択4_3_2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If


        ' Cells 244 to 249 are six items under 5_1, followed by 5_2 in cell 250 and item 6 in cell
        ' 251.
        If Trim(strFileLineData.strFileCellData(244)) <> "" Then
            '   離職理由/事業主記入欄/選択5_1_1
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(244), strInsertPath & "離職理由/事業主記入欄/選択5_1_1", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(245)) <> "" Then
            '   離職理由/事業主記入欄/選択5_1_2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(245), strInsertPath & "離職理由/事業主記入欄/選択5_1_2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(246)) <> "" Then
            '   離職理由/事業主記入欄/選択5_1_3
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(246), strInsertPath & "離職理由/事業主記入欄/選択5_1_3", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(247)) <> "" Then
            '   離職理由/事業主記入欄/選択5_1_4
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(247), strInsertPath & "離職理由/事業主記入欄/選択5_1_4", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(248)) <> "" Then
            '   離職理由/事業主記入欄/選択5_1_5
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(248), strInsertPath & "離職理由/事業主記入欄/選択5_1_5", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(249)) <> "" Then
            '   離職理由/事業主記入欄/選択5_1_6
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(249), strInsertPath & "離職理由/事業主記入欄/選択5_1_6", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(250)) <> "" Then
            '   離職理由/事業主記入欄/選択5_2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(250), strInsertPath & "離職理由/事業主記入欄/選択5_2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(251)) <> "" Then
            '   離職理由/事業主記入欄/選択6
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(251), strInsertPath & "離職理由/事業主記入欄/選択6", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 252 to 255 fill the 定年 sub-group; cell 255 is a free-text reason placed after the
        ' two fields it relates to.
        If Trim(strFileLineData.strFileCellData(252)) <> "" Then
            '   離職理由/定年/定年_年齢
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(252), strInsertPath & "離職理由/定年/定年_年齢", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(253)) <> "" Then
            '   離職理由/定年/継続雇用希望の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(253), strInsertPath & "離職理由/定年/継続雇用希望の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(254)) <> "" Then
            '   離職理由/定年/継続雇用希望者_離職理由
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(254), strInsertPath & "離職理由/定年/継続雇用希望者_離職理由", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(255)) <> "" Then
            '   離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(255), strInsertPath & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 256 to 270 fill the 契約期間満了 sub-group: cell 256 stands alone, cells 257 to 263
        ' serve one worker class and cells 264 to 270 the other.
        If Trim(strFileLineData.strFileCellData(256)) <> "" Then
            '   離職理由/契約期間満了/派遣労働者の選択
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(256), strInsertPath & "離職理由/契約期間満了/派遣労働者の選択", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(257)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_1回の契約期間
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(257), strInsertPath & "離職理由/契約期間満了/常用労働者_1回の契約期間", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(258)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_通算契約期間
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(258), strInsertPath & "離職理由/契約期間満了/常用労働者_通算契約期間", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(259)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_契約更新回数
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(259), strInsertPath & "離職理由/契約期間満了/常用労働者_契約更新回数", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 260 to 263 are the first class's four presence fields; the second class has
        ' matching fields in 267 to 269 but nothing matching cell 262.
        If Trim(strFileLineData.strFileCellData(260)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(260), strInsertPath & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(261)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(261), strInsertPath & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(262)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(262), strInsertPath & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(263)) <> "" Then
            '   離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(263), strInsertPath & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' The second class's fields restart the same order at cell 264: one contract period, total
        ' period, renewal count, then the presence fields.
        If Trim(strFileLineData.strFileCellData(264)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_1回の契約期間
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(264), strInsertPath & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(265)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_通算契約期間
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(265), strInsertPath & "離職理由/契約期間満了/常用労働者以外_通算契約期間", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(266)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_契約更新回数
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(266), strInsertPath & "離職理由/契約期間満了/常用労働者以外_契約更新回数", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(267)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(267), strInsertPath & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(268)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(268), strInsertPath & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(269)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(269), strInsertPath & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cell 270 has no match in the first class and closes the 契約期間満了 sub-group.
        If Trim(strFileLineData.strFileCellData(270)) <> "" Then
            '   離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(270), strInsertPath & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 271 to 275 are further reason fields in different sub-groups; like every cell they
        ' are written without any length or format check in this function.
        If Trim(strFileLineData.strFileCellData(271)) <> "" Then
            '   離職理由/希望退職又は退職勧奨_その他_具体的理由
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(271), strInsertPath & "離職理由/希望退職又は退職勧奨_その他_具体的理由", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 272 to 274 share the 職場における事情 sub-group, one field each.
        If Trim(strFileLineData.strFileCellData(272)) <> "" Then
            '   離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(272), strInsertPath & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(273)) <> "" Then
            '   離職理由/職場における事情/事業所移転により通勤困難_所在地
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(273), strInsertPath & "離職理由/職場における事情/事業所移転により通勤困難_所在地", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(274)) <> "" Then
            '   離職理由/職場における事情/その他_具体的理由
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(274), strInsertPath & "離職理由/職場における事情/その他_具体的理由", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(275)) <> "" Then
            '   離職理由/その他_具体的理由
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(275), strInsertPath & "離職理由/その他_具体的理由", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cell 276 is one free-text element directly under the prefix.
        If Trim(strFileLineData.strFileCellData(276)) <> "" Then
            '   具体的事情記載欄_事業主用
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(276), strInsertPath & "具体的事情記載欄_事業主用", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 277 and 278 are the last cells of the first page; the prefix changes right after
        ' them.
        If Trim(strFileLineData.strFileCellData(277)) <> "" Then
            '   離職者本人の判断/離職理由に異議の有無
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(277), strInsertPath & "離職者本人の判断/離職理由に異議の有無", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(278)) <> "" Then
            '   離職者本人の判断/署名欄
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(278), strInsertPath & "離職者本人の判断/署名欄", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        '   続紙（2枚目用）
        strInsertPath = "A-250046-004_2/続紙_"

        ' From cell 279 the prefix is "A-250046-004_2/続紙_", which is joined to the field name with
        ' no slash, so cell 279 goes to "A-250046-004_2/続紙_被保険者番号/被保険者番号4桁". The element under the
        ' page group therefore has the 続紙_ prefix in its own name.
        If Trim(strFileLineData.strFileCellData(279)) <> "" Then
            '   被保険者番号/被保険者番号4桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(279), strInsertPath & "被保険者番号/被保険者番号4桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(280)) <> "" Then
            '   被保険者番号/被保険者番号6桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(280), strInsertPath & "被保険者番号/被保険者番号6桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(281)) <> "" Then
            '   被保険者番号/被保険者番号CD
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(281), strInsertPath & "被保険者番号/被保険者番号CD", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 282 to 284 are the three parts of the second number group, in the same order as
        ' cells 6 to 8 on the first page.
        If Trim(strFileLineData.strFileCellData(282)) <> "" Then
            '   事業所番号/事業所番号4桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(282), strInsertPath & "事業所番号/事業所番号4桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(283)) <> "" Then
            '   事業所番号/事業所番号6桁
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(283), strInsertPath & "事業所番号/事業所番号6桁", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(284)) <> "" Then
            '   事業所番号/事業所番号CD
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(284), strInsertPath & "事業所番号/事業所番号CD", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 285 to 290 repeat the name and date fields of the first page, but from their own
        ' cells; nothing is copied from cells 9 to 14, so the input row must supply both sets.
        If Trim(strFileLineData.strFileCellData(285)) <> "" Then
            '   離職者氏名_フリガナ
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(285), strInsertPath & "離職者氏名_フリガナ", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(286)) <> "" Then
            '   離職者氏名
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(286), strInsertPath & "離職者氏名", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(287)) <> "" Then
            '   離職年月日/年号
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(287), strInsertPath & "離職年月日/年号", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(288)) <> "" Then
            '   離職年月日/年
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(288), strInsertPath & "離職年月日/年", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(289)) <> "" Then
            '   離職年月日/月
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(289), strInsertPath & "離職年月日/月", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(290)) <> "" Then
            '   離職年月日/日
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(290), strInsertPath & "離職年月日/日", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cells 291 to 293 are this page's address and two name lines; the continuation page has
        ' no cells for the phone or office fields written from cells 15 to 25.
        If Trim(strFileLineData.strFileCellData(291)) <> "" Then
            '   事業主/住所
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(291), strInsertPath & "事業主/住所", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(292)) <> "" Then
            '   事業主/氏名_上段
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(292), strInsertPath & "事業主/氏名_上段", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(293)) <> "" Then
            '   事業主/氏名_下段
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(293), strInsertPath & "事業主/氏名_下段", objXNode)
            intErrCnt = intErrCnt + intRet
        End If


        ' Same 12-row, 15-column layout as the first table, but starting at cell 294 and with
        ' paths under the second prefix. Row i reads cells 294 + i*15 to 308 + i*15, so i = 11
        ' reads 459 to 473 and the single fields resume at 474.
        For i = 0 To 11
            ' For i = 0 this writes cell 294 to the "月" child of row 1 under
            ' "A-250046-004_2/続紙_賃金支払状況等2/被保険者期間算定対象期間_開始".
            If Trim(strFileLineData.strFileCellData(294 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(294 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(295 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(295 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(296 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(296 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(297 + i * 15)) <> "" Then
                '   賃金支払状況等2/被保険者期間算定対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(297 + i * 15), strInsertPath & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Column 5 (offset 298) matches offset 45 of the first table, with the same group and
            ' child names under the new prefix.
            If Trim(strFileLineData.strFileCellData(298 + i * 15)) <> "" Then
                '   賃金支払状況等2/短期雇用特例被保険者
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(298 + i * 15), strInsertPath & "賃金支払状況等2/短期雇用特例被保険者", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' As in the first table, the calls from here pass the group path and the field name
            ' separately, so these fields sit directly under the row.
            If Trim(strFileLineData.strFileCellData(299 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払基礎日数
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(299 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金支払基礎日数", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(300 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(300 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(301 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_開始
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(301 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(302 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(302 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(303 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_終了
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(303 + i * 15), strInsertPath & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(304 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金支払対象期間_基礎日数
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(304 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' Offsets 305 to 307 are the three amount columns, written as given with no totalling.
            If Trim(strFileLineData.strFileCellData(305 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金額A
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(305 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金額A", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(306 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金額B
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(306 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金額B", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            If Trim(strFileLineData.strFileCellData(307 + i * 15)) <> "" Then
                '   賃金支払状況等2/賃金額計
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(307 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "賃金額計", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
            ' The row's last column; cell 308 + 11*15 = 473 is the last table cell read.
            If Trim(strFileLineData.strFileCellData(308 + i * 15)) <> "" Then
                '   賃金支払状況等2/備考
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(308 + i * 15), strInsertPath & "賃金支払状況等2", CShort(i + 1), "備考", objXNode)
                intErrCnt = intErrCnt + intRet
            End If
        Next i


        ' Cells 474 and 475 are the last two fields under the 続紙_ prefix.
        If Trim(strFileLineData.strFileCellData(474)) <> "" Then
            '   賃金に関する特記事項
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(474), strInsertPath & "賃金に関する特記事項", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Of the section written from cells 223 to 232 on the first page, only 付記欄 is written
        ' under this prefix.
        If Trim(strFileLineData.strFileCellData(475)) <> "" Then
            '   社会保険労務士記載欄/付記欄
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(475), strInsertPath & "社会保険労務士記載欄/付記欄", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        '   続紙（2枚目用）
        strInsertPath = "A-250046-004_2/"

        ' The prefix drops 続紙_, so cells 476 to 478 land on elements directly under the page
        ' group, for example "A-250046-004_2/check_flg".
        If Trim(strFileLineData.strFileCellData(476)) <> "" Then
            '   check_flg
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(476), strInsertPath & "check_flg", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(477)) <> "" Then
            '   check_flg2
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(477), strInsertPath & "check_flg2", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(478)) <> "" Then
            '   check_flg3
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(478), strInsertPath & "check_flg3", objXNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' A nonzero sum means at least one write returned a nonzero code. The document is then not
        ' saved, code -40 is logged and -1 is returned, so the filled document is neither written
        ' back nor handed to the folder step.
        If intErrCnt <> 0 Then
            '   設定エラーログ出力
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            SetXML20370_2 = -1
            ' References are dropped here, before the jump, because the exit label runs no cleanup
            ' of its own.
            objXNode = Nothing

            objXDoc = Nothing
            GoTo SetXML20370_Exit

        End If

        '   ********************************************
        '   XML保存
        '   ********************************************
        intRet = basXMLAccess.XMLSave(strFileName, objXDoc)
        ' A failed save logs -46 and returns -1; the working copy is not passed to
        ' AppointSetFolder, and strSinseiUnit is left unchanged.
        If intRet <> 0 Then
            '   セーブエラーログ出力
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            SetXML20370_2 = -1
            objXNode = Nothing

            objXDoc = Nothing
            GoTo SetXML20370_Exit

        End If


        ' Only the file name part of the working copy's full path is kept; this same value goes to
        ' AppointSetFolder and into the status unit.
        strBuff = basIkkatuRun.GetFileName(strFileName)


        '   申請書テンプレートファイルの複写
        intRet = basIkkatuRun.AppointSetFolder(strFileName, CShort(intSinSetNum + 1), strBuff)

        ' AppointSetFolder was given one more than intSinSetNum, and the log message below uses
        ' the same value. For example, intSinSetNum = 0 passes 1 and logs "1 セット目". A failure here
        ' logs -41 and returns -1 before strSinseiUnit is touched.
        If intRet <> 0 Then
            '   オブジェクトの解放

            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            SetXML20370_2 = -1
            objXNode = Nothing

            objXDoc = Nothing
            GoTo SetXML20370_Exit

        End If

        ''完了(ｽﾃｰﾀｽ項目の代入）
        strSinseiUnit.strTempFileName(0) = strBuff

        '   処理状況表示
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' On the success path both references are dropped only after
        ' strSinseiUnit.strTempFileName(0) has been set, so a return of 0 always comes with that
        ' slot filled.
        objXNode = Nothing

        objXDoc = Nothing

        ' 0 is assigned last, so every failure path, which jumps past this line, leaves -1 as the
        ' result.
        SetXML20370_2 = 0
' Common exit point. Every failure branch jumps here after setting -1, and the success path falls
' through after setting 0.
SetXML20370_Exit:

    End Function
End Module
