' Fills one application form from a single row of spreadsheet-derived data and files the result
' for batch submission. SetXML20794_2 copies the template XML named by FileID to a working file
' with an _01 suffix and loads it with XMLLoad under "DataRoot". It then writes trimmed cells of
' strFileLineData into element paths, using SetXMLItemWrite for single fields and SetXMLItemAcc2
' for the two twelve-row wage tables. The results of all writes are summed into one status, and
' the document is saved and handed to AppointSetFolder only when that sum is zero. Each failure
' logs its own code (-42 load, -40 item writes, -46 save, -41 move) and returns -1; success
' records the placed file name in strSinseiUnit and returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' FileID is the base name of both the template in the XML folder beside the executable and the
''' working copy made from it, so changing it retargets both paths.
''' </summary>
Module basSetXML20794_2
	'**********************************************************************************
	'       機能：１号様式に値をセットする
	'
	'       引数：strFileLineData   - ExcelファイルからCSVファイルに落としたデータ
	'
	'       戻値：成功 = 0、失敗 = -1
	'
	'**********************************************************************************

    Private Const FileID As String = "495000020794030544"
    
    ''' <summary>
    ''' Reads cells 3 through 222 and 235 through 406 of strFileLineData.strFileCellData, so that
    ''' array must reach index 406 or indexing throws. intSinSetNum is treated as zero-based,
    ''' because it is shifted by one for the set folder and the log. strSinseiUnit receives the
    ''' final file name in slot 0 only on success.
    ''' </summary>
    Public Function SetXML20794_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
        
		' Running sum of every item write's return value. The single check after all writes treats
		' any nonzero total as failure.
		Dim intRtn As Short
        
		' Receives from XMLLoad the node found under "DataRoot". Every item write below is given
		' this node, so each path string is resolved against it rather than against the document.
		Dim IXMLDOMNodeRtn As MSXML2.IXMLDOMNode
        ' Filled by XMLLoad and later passed to XMLSave, so the writes made through IXMLDOMNodeRtn
        ' are what gets saved.
        Dim XMLDoc As New MSXML2.DOMDocument60
        
        Dim intErrRtn As Short
        
        Dim SrcPath As String
        Dim DestPath As String
        Dim strFileName As String
        Dim strItemValue As String
        '***** 追加 ここから *****
        Dim j As Short
        '***** 追加 ここまで *****
        
		'初期化
		SetXML20794_2 = -1
		IXMLDOMNodeRtn = Nothing
		' Starts the accumulator at zero. The return value is already -1 at this point, so every
		' Exit Function before the final success branch reports failure.
		intRtn = 0
        
        '新しくファイル名を指定する
        SrcPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' All edits go to the _01 copy, which keeps the template unchanged for the next row
        ' processed.
        Call FileCopy(SrcPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        ' This same working path is loaded, saved back to and then handed to AppointSetFolder, so
        ' all three steps must keep using it.
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        '' XMLファイルが存在したらそれを開く
        intErrRtn = XMLLoad(strFileName, "DataRoot", XMLDoc, IXMLDOMNodeRtn)
        ' A load failure stops the routine before any cell is written and leaves the copied
        ' working file in place.
        If intErrRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        
        '***** 紙１.Aに関する内容
        strItemValue = "A-250073-102_1/"
        '****** 被保険者番号
        '
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strItemValue & "被保険者番号/被保険者番号4桁", IXMLDOMNodeRtn)
        ' Each cell maps to one element path formed from the prefix in strItemValue. For example,
        ' cell 4 with prefix "A-250073-102_1/" goes to A-250073-102_1/被保険者番号/被保険者番号6桁. Values are
        ' trimmed first, so padding from the CSV does not reach the XML.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strItemValue & "被保険者番号/被保険者番号6桁", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strItemValue & "被保険者番号/被保険者番号CD", IXMLDOMNodeRtn)
        '***** 事業所番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strItemValue & "事業所番号/事業所番号4桁", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strItemValue & "事業所番号/事業所番号6桁", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strItemValue & "事業所番号/事業所番号CD", IXMLDOMNodeRtn)
        '***** 六十歳に達した者の氏名
        '****** フリガナ
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strItemValue & "フリガナ", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strItemValue & "六十歳に達した者の氏名", IXMLDOMNodeRtn)
        '***** 事業所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strItemValue & "事業所/名称", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strItemValue & "事業所/所在地", IXMLDOMNodeRtn)
        '****** 電話番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strItemValue & "事業所/電話番号/市外局番", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strItemValue & "事業所/電話番号/市内局番", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strItemValue & "事業所/電話番号/加入者番号", IXMLDOMNodeRtn)
        '***** 六十歳に達した者の住所又は居所
        '****** 郵便番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strItemValue & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strItemValue & "六十歳に達した者の住所又は居所/郵便番号/町域番号", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strItemValue & "六十歳に達した者の住所又は居所/住所", IXMLDOMNodeRtn)
        '****** 電話番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strItemValue & "六十歳に達した者の住所又は居所/電話番号/市外局番", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strItemValue & "六十歳に達した者の住所又は居所/電話番号/市内局番", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strItemValue & "六十歳に達した者の住所又は居所/電話番号/加入者番号", IXMLDOMNodeRtn)
        '***** 六十歳に達した日等の年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strItemValue & "六十歳に達した日等の年月日/年号", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strItemValue & "六十歳に達した日等の年月日/年", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strItemValue & "六十歳に達した日等の年月日/月", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strItemValue & "六十歳に達した日等の年月日/日", IXMLDOMNodeRtn)

        '***** 六十歳に達した者の生年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strItemValue & "六十歳に達した者の生年月日/年号", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strItemValue & "六十歳に達した者の生年月日/年", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strItemValue & "六十歳に達した者の生年月日/月", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strItemValue & "六十歳に達した者の生年月日/日", IXMLDOMNodeRtn)
        '***** 事業主
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strItemValue & "事業主/住所", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strItemValue & "事業主/氏名", IXMLDOMNodeRtn)
        ' Cell 406 is read out of sequence for the signature element. The surrounding fields
        ' therefore keep contiguous numbering from 3 through 43.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), strItemValue & "確認印又は自筆による署名", IXMLDOMNodeRtn)
        '***** 六十歳に達した日等の翌日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strItemValue & "六十歳に達した日等の翌日/月", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strItemValue & "六十歳に達した日等の翌日/日", IXMLDOMNodeRtn)
        '*****　賃金支払状況等１
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strItemValue & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strItemValue & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strItemValue & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strItemValue & "賃金支払状況等1/賃金支払対象期間_前日/月", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strItemValue & "賃金支払状況等1/賃金支払対象期間_前日/日", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strItemValue & "賃金支払状況等1/賃金支払対象期間_基礎日数", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strItemValue & "賃金支払状況等1/賃金額A", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strItemValue & "賃金支払状況等1/賃金額B", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strItemValue & "賃金支払状況等1/賃金額計", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strItemValue & "賃金支払状況等1/備考", IXMLDOMNodeRtn)
        '***** 賃金支払状況等２
        '***** 被保険者期間算定対象期間
        '*** 識別区分 "02"
        For j = 0 To 11
            ' Each of the twelve table rows occupies 14 consecutive cells starting at 44 + j * 14.
            ' Row 1 (j = 0) reads cells 44 to 57, and row 12 (j = 11) reads 198 to 211. The row
            ' number j + 1 is passed separately from the path, together with the leaf name such as
            ' 月 or 日.
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + j * 14)), strItemValue & "賃金支払状況等2/被保険者期間算定対象期間_開始", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + j * 14)), strItemValue & "賃金支払状況等2/被保険者期間算定対象期間_開始", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + j * 14)), strItemValue & "賃金支払状況等2/被保険者期間算定対象期間_終了", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + j * 14)), strItemValue & "賃金支払状況等2/被保険者期間算定対象期間_終了", j + 1, "日", IXMLDOMNodeRtn)
            ' For the day-count and amount columns the path stops at the table element, and the
            ' column name travels as the leaf argument instead of as a path segment.
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + j * 14)), strItemValue & "賃金支払状況等2", j + 1, "被保険者期間算定対象期間_基礎日数", IXMLDOMNodeRtn)
            '***** 賃金支払対象期間
            '*** 識別区分 "02"
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + j * 14)), strItemValue & "賃金支払状況等2/賃金支払対象期間_開始", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + j * 14)), strItemValue & "賃金支払状況等2/賃金支払対象期間_開始", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + j * 14)), strItemValue & "賃金支払状況等2/賃金支払対象期間_終了", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + j * 14)), strItemValue & "賃金支払状況等2/賃金支払対象期間_終了", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + j * 14)), strItemValue & "賃金支払状況等2", j + 1, "賃金支払対象期間_基礎日数", IXMLDOMNodeRtn)
            '***** 賃金額
            '*** 識別区分 "02"
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + j * 14)), strItemValue & "賃金支払状況等2", j + 1, "賃金額A", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + j * 14)), strItemValue & "賃金支払状況等2", j + 1, "賃金額B", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(56 + j * 14)), strItemValue & "賃金支払状況等2", j + 1, "賃金額計", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(57 + j * 14)), strItemValue & "賃金支払状況等2", j + 1, "備考", IXMLDOMNodeRtn)
        Next j
        ' Cell 212 directly follows the last cell of row 12 (211). Changing the row count or the
        ' 14-cell stride would shift this index and every one after it.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), strItemValue & "賃金に関する特記事項", IXMLDOMNodeRtn)

        '-----社会保険労務士記載欄
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), strItemValue & "社会保険労務士記載欄/作成年月日/年号", IXMLDOMNodeRtn)
        ' Cells 213 to 222 fill the labour-consultant section in order: date parts, representative
        ' indication, name, phone parts and the remarks field.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), strItemValue & "社会保険労務士記載欄/作成年月日/年", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), strItemValue & "社会保険労務士記載欄/作成年月日/月", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), strItemValue & "社会保険労務士記載欄/作成年月日/日", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strItemValue & "社会保険労務士記載欄/提出代行者_事務代理者の表示", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strItemValue & "社会保険労務士記載欄/氏名", IXMLDOMNodeRtn)

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strItemValue & "社会保険労務士記載欄/電話番号/市外局番", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strItemValue & "社会保険労務士記載欄/電話番号/市内局番", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strItemValue & "社会保険労務士記載欄/電話番号/加入者番号", IXMLDOMNodeRtn)

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strItemValue & "社会保険労務士記載欄/付記欄", IXMLDOMNodeRtn)
        '***** 紙１.Bに関する内容
'暫定
strItemValue = "A-250073-102_2/"
        '***** 続紙
        For j = 0 To 11
            ' Second table under the _2 prefix, with the same 14-cell stride starting at cell 235.
            ' Row 1 reads cells 235 to 248, and row 12 reads 389 to 402.
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(235 + j * 14)), strItemValue & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(236 + j * 14)), strItemValue & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(237 + j * 14)), strItemValue & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(238 + j * 14)), strItemValue & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(239 + j * 14)), strItemValue & "続紙/賃金支払状況等2", j + 1, "被保険者期間算定対象期間_基礎日数", IXMLDOMNodeRtn)

            '***** 賃金支払対象期間
            '*** 識別区分 "02"
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(240 + j * 14)), strItemValue & "続紙/賃金支払状況等2/賃金支払対象期間_開始", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(241 + j * 14)), strItemValue & "続紙/賃金支払状況等2/賃金支払対象期間_開始", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(242 + j * 14)), strItemValue & "続紙/賃金支払状況等2/賃金支払対象期間_終了", j + 1, "月", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(243 + j * 14)), strItemValue & "続紙/賃金支払状況等2/賃金支払対象期間_終了", j + 1, "日", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(244 + j * 14)), strItemValue & "続紙/賃金支払状況等2", j + 1, "賃金支払対象期間_基礎日数", IXMLDOMNodeRtn)

            '***** 賃金額
            '*** 識別区分 "02"
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(245 + j * 14)), strItemValue & "続紙/賃金支払状況等2", j + 1, "賃金額A", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(246 + j * 14)), strItemValue & "続紙/賃金支払状況等2", j + 1, "賃金額B", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(247 + j * 14)), strItemValue & "続紙/賃金支払状況等2", j + 1, "賃金額計", IXMLDOMNodeRtn)
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(248 + j * 14)), strItemValue & "続紙/賃金支払状況等2", j + 1, "備考", IXMLDOMNodeRtn)
        Next
        ' Cell 403 follows the last continuation row (402), the same way cell 212 follows the
        ' first table.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), strItemValue & "続紙/賃金に関する特記事項", IXMLDOMNodeRtn)
        ' The two flag elements come from cells 404 and 405 and are written under the _2 prefix,
        ' as the continuation fields are.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), strItemValue & "check_flg", IXMLDOMNodeRtn)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), strItemValue & "check_flg2", IXMLDOMNodeRtn)
        '
        If intRtn <> 0 Then
            ' Every write above is attempted before this check, so one bad field does not stop
            ' later fields from being written. Any failure logs -40 and skips the save entirely.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Clearing both references here and in the later failure branches drops this routine's
            ' hold on the DOM objects before returning.
            IXMLDOMNodeRtn = Nothing
            XMLDoc = Nothing
            Exit Function
        End If
        '***** 編集したデータを「申請書」にセーブする
        intErrRtn = XMLSave(strFileName, XMLDoc)
        ' A save failure logs -46 and does not move the file, so strSinseiUnit is left untouched.
        If intErrRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            IXMLDOMNodeRtn = Nothing
            XMLDoc = Nothing
        Else
            '
            '公文書ファイル作成成功
            '
            ' すでに申請書を作成している可能性ありなのでここで一括申請ファイル設定へ
            ' じゃないと、２枚（セット）目以降のファイルが消える
            DestPath = GetFileName(strFileName)
            ' The set number is made one-based here. For example, intSinSetNum 0 targets set 1,
            ' matching the "1 セット目" log text below. DestPath, derived from the working file name,
            ' is what gets recorded on success.
            intErrRtn = AppointSetFolder(strFileName, intSinSetNum + 1, DestPath)
            '
            If intErrRtn <> 0 Then
                '一括申請用フォルダへ移動失敗
                Call ErrLogMake(-41, intSinseiNum, "")
                IXMLDOMNodeRtn = Nothing
                XMLDoc = Nothing
            Else
                '一括申請用フォルダへ移動成功（既に書類が存在する場合は上書き）
                '作成したファイル名を保存
                strSinseiUnit.strTempFileName(0) = DestPath
                ' Records the placed file in slot 0 of strTempFileName before logging completion
                ' for the one-based set number.
                Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
                '終了時の処理
                IXMLDOMNodeRtn = Nothing
                XMLDoc = Nothing
                ' This is the only place the return value becomes 0, reached only after a
                ' successful load, a zero write total, a successful save and a successful folder
                ' placement.
                SetXML20794_2 = 0
            End If
        End If

    End Function
End Module
