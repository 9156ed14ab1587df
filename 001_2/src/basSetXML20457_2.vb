' Fills one XML application form from one row of input cells. A fixed template in the program's
' XML folder is copied to a working file and loaded. Each non-blank cell is then written into its
' element by a slash-separated path: first the first sheet, then the continuation sheet and two
' flags. Write results are added up rather than checked one by one, so a single test after all
' writes decides whether the document is saved. A saved file is moved into the folder for its
' application set, and its name is stored in the caller's unit structure. Each failing stage logs
' its own code and returns -1; only full success returns 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' The module has no fields of its own, so nothing carries over between calls; all working data
''' lives in the function's locals.
''' </summary>
Module basSetXML20457_2
    '========================================================================================
    ' モジュール機能: XMLファイルに書き込みデータセット(休業開始時賃金月額証明書) Ver 2.04.57
    '
    ' 引    数: strFileLineData   As T_FileData    : (INPUT)    データ行構造体
    '           intSinSetNum      As Short    : (INPUT)    申請書セット数
    '           strSinseiUnit     As ikkatuFileSetUnit : (OUTPUT)   申請書情報構造体
    '          戻り値 = Short     : 0=正常, -1=異常
    '
    ' 機能説明: 様式のひな形をコピーしたXMLファイルに項目と値をセットし保存する
    '
    ' 備    考:
    '
    '--------------------------------------------------------------------------------
    '
    '   作    成: 2011/10/06
    '   更    新: 2011/10/16
    '========================================================================================
    Public Function SetXML20457_2(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuFileSetUnit) As Short

        Dim RetCode As Short            '関数戻り値
        Dim ErrCode As Short            '関数戻り値
        Dim intErrCnt As Short          'エラーカウント
        ' Holds the working copy of the template. It is handed to XMLLoad, edited through objNode,
        ' and passed to XMLSave, so it must not be released before the save.
        Dim objXMLDoc As MSXML2.DOMDocument60
        ' Every XMLItemWrite and XMLItemAcc2 call below receives this node together with a path
        ' string, so all form paths are given from the point XMLLoad sets here for "DataRoot".
        Dim objNode As MSXML2.IXMLDOMNode
        Dim strXMLFile As String
        Dim LoopCnt As Short
        Dim strTempFolder() As String
        Dim strOutXMLPath As String
        Dim kari_strXMLPath As String
        Dim strParent As String
        Dim strNew As String
        Dim strKey As String
        Dim strTempFileName As String

        'XMLファイル Load
        objXMLDoc = New MSXML2.DOMDocument60
        ' objNode starts empty and gets its value only from XMLLoad. The return value is preset to
        ' -1 next, so every Exit Function before the last lines reports failure without setting it
        ' again.
        objNode = Nothing
        '関数戻り値(正常:=0)の初期化
        SetXML20457_2 = -1
        '20457_2の処理
        '■ 様式のひな形　に選択された様式番号の付与されたファイルを　Copy する
        kari_strXMLPath = My.Application.Info.DirectoryPath & "\XML\495000020457030004.xml"
        '
        FileCopy(kari_strXMLPath, My.Application.Info.DirectoryPath & "\XML\495000020457030004_01.xml")
        ' Both the template path and the working copy path are fixed, so every call copies onto
        ' the same working file name and loads that fresh copy. The template itself is only read,
        ' so it stays unchanged for the next call.
        strXMLFile = My.Application.Info.DirectoryPath & "\XML\495000020457030004_01.xml"

        ' XMLLoad gets the path of the copy just made and the root element name, together with the
        ' document and node variables. A nonzero result means no field is written at all.
        ErrCode = XMLLoad(strXMLFile, "DataRoot", objXMLDoc, objNode)

        If ErrCode <> 0 Then
            '失敗時の処理
            'エラーログ出力関数
            ErrLogMake(-42, intSinseiNum, "")
            ' On a load failure, -42 is logged and the function leaves with the -1 preset. The
            ' copied file is left where it is, because nothing here deletes it.
            Exit Function
        End If

        '１枚目 Start
        strParent = "A-250075-107_1/"

        ' Cells 3 and 4 each fill two elements: the certificate element and its matching receipt
        ' element get the same value. A blank or spaces-only cell skips both writes, so those
        ' elements keep whatever the copied template holds. Trim is used only for the test; the
        ' untrimmed cell value is what gets written.
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then ' 第二面　(1)　休業開始時賃金月額の算定基礎期間
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(3), strParent & "休業開始時賃金月額証明書", objNode)
            ' Each result is added to intErrCnt instead of being checked at once, so later items
            ' are still written after one fails. If every call returns 0, the total stays 0 and
            ' the save goes ahead.
            intErrCnt = intErrCnt + ErrCode
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(3), strParent & "休業開始時賃金月額証明書受理", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then ' 第二面　(2)　所定労働時間短縮開始時賃金の算定基礎期間
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(4), strParent & "所定労働時間短縮開始時賃金証明書", objNode)
            intErrCnt = intErrCnt + ErrCode
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(4), strParent & "所定労働時間短縮開始時賃金証明書受理", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        ' The insured person's number arrives split across cells 5, 6 and 7 and is written to
        ' three child elements of one group. The parts are neither joined nor length-checked here.
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then ' 被保険者番号/被保険者番号4桁
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(5), strParent & "被保険者番号/被保険者番号4桁", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then ' 被保険者番号/被保険者番号6桁
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(6), strParent & "被保険者番号/被保険者番号6桁", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then ' 被保険者番号/被保険者番号CD
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(7), strParent & "被保険者番号/被保険者番号CD", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then ' 事業所番号/事業所番号4桁
            ' Cells 8, 9 and 10 carry the office number in the same three-part split as the
            ' insured person's number above.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(8), strParent & "事業所番号/事業所番号4桁", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then ' 事業所番号/事業所番号6桁
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(9), strParent & "事業所番号/事業所番号6桁", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then ' 事業所番号/事業所番号CD
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(10), strParent & "事業所番号/事業所番号CD", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then ' フリガナ
            ' Cell 11 (reading in kana) and cell 12 (name) go straight under the first sheet root,
            ' with no group in between.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(11), strParent & "フリガナ", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then ' 休業等を開始した者の氏名
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(12), strParent & "休業等を開始した者の氏名", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' 令和対応 2019/02/06 ===============================================
        ' 開始年月日
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then ' 休業等を開始した日の年月日/年
            ' The leave start date is read from cells 14, 15 and 16 as year, month and day. Cell
            ' 13 is not read anywhere in this function.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(14), strParent & "休業等を開始した日の年月日/年", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then ' 休業等を開始した日の年月日/月
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(15), strParent & "休業等を開始した日の年月日/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then ' 休業等を開始した日の年月日/日
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(16), strParent & "休業等を開始した日の年月日/日", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' 令和対応 2019/02/06 ===============================================

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then ' 事業所/名称
            ' Cells 17 to 21 form the office block: name, location, and a phone number split into
            ' three parts.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(17), strParent & "事業所/名称", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then ' 事業所/所在地
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(18), strParent & "事業所/所在地", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then ' 事業所/電話番号/市外局番
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(19), strParent & "事業所/電話番号/市外局番", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then ' 事業所/電話番号/市内局番
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(20), strParent & "事業所/電話番号/市内局番", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then ' 事業所/電話番号/加入者番号
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(21), strParent & "事業所/電話番号/加入者番号", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then ' 休業等を開始した者の住所又は居所/郵便番号/配達局番号
            ' Cells 22 to 27 form the person's address block: a two-part postal code, the address,
            ' and a three-part phone number.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(22), strParent & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then ' 休業等を開始した者の住所又は居所/郵便番号/町域番号
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(23), strParent & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then ' 休業等を開始した者の住所又は居所/住所
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(24), strParent & "休業等を開始した者の住所又は居所/住所", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then ' 休業等を開始した者の住所又は居所/電話番号/市外局番
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(25), strParent & "休業等を開始した者の住所又は居所/電話番号/市外局番", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then ' 休業等を開始した者の住所又は居所/電話番号/市内局番
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(26), strParent & "休業等を開始した者の住所又は居所/電話番号/市内局番", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then ' 休業等を開始した者の住所又は居所/電話番号/加入者番号
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(27), strParent & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then ' 事業主/住所
            ' Cells 28 and 29 are the employer's address and name, written under their own group.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(28), strParent & "事業主/住所", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then ' 事業主/氏名
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(29), strParent & "事業主/氏名", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then ' 休業等を開始した日/月
            ' Cells 30 and 31 hold only month and day for this second start-date group; no year
            ' element is written for it.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(30), strParent & "休業等を開始した日/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then ' 休業等を開始した日/日
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(31), strParent & "休業等を開始した日/日", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' strNew is built from strParent at this point, so these paths sit under the first sheet.
        ' Later changes to strParent do not affect strNew until it is assigned again.
        strNew = strParent & "休業等を開始した日前の賃金支払状況等1/"
        ' 第三面 (3)休業等を開始した日前の賃金支払状況等
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then ' 被保険者期間算定対象期間_開始/月
            ' The first wage-status group is filled from the ten cells 32 to 41 with plain paths.
            ' Its month/day items name the month or day element directly, unlike the indexed rows
            ' that follow.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(32), strNew & "被保険者期間算定対象期間_開始/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then ' 被保険者期間算定対象期間_開始/日
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(33), strNew & "被保険者期間算定対象期間_開始/日", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then ' 被保険者期間算定対象期間_基礎日数
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(34), strNew & "被保険者期間算定対象期間_基礎日数", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' 令和対応 2019/02/06 ===============================================
        ' 賃金支払対象期間_開始
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then ' 賃金支払対象期間_開始/月
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(35), strNew & "賃金支払対象期間_開始/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then ' 賃金支払対象期間_開始/日
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(36), strNew & "賃金支払対象期間_開始/日", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then ' 賃金支払対象期間_基礎日数
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(37), strNew & "賃金支払対象期間_基礎日数", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If


        If Trim(strFileLineData.strFileCellData(38)) <> "" Then ' 賃金額A
            ' Cells 38 to 41 hold wage A, wage B, total and note for this single group. The total
            ' is written as given and is not checked against A plus B.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(38), strNew & "賃金額A", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then ' 賃金額B
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(39), strNew & "賃金額B", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then ' 賃金額計
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(40), strNew & "賃金額計", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then ' 備考
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(41), strNew & "備考", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' From here on, strNew is used only for the start and end month/day items. Day counts,
        ' wages and notes pass strParent plus the group name without a trailing slash.
        strNew = strParent & "休業等を開始した日前の賃金支払状況等2/"

        ' Each of the 15 rows uses 14 consecutive cells, starting at 42 + LoopCnt * 14. For
        ' example, LoopCnt = 0 reads cells 42 to 55, and LoopCnt = 14 reads 42 + 196 = 238 up to
        ' 251. The table therefore ends just before cell 252, which is read after the loop.
        For LoopCnt = 0 To 14
            If Trim(strFileLineData.strFileCellData(42 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_開始
                ' XMLItemAcc2 receives the path, the 1-based row number (LoopCnt + 1, so 1 to 15)
                ' and a final element name as separate arguments. Offsets 0 to 3 are start month,
                ' start day, end month and end day; for these the path ends at the period element
                ' and the final name is 月 or 日.
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(42 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_開始", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(43 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_開始
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(43 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_開始", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(44 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(44 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_終了", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(45 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(45 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_終了", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(46 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_基礎日数
                ' For the day count (offset 4), the path passed ends at the group element itself
                ' and the field name is the final argument. The row number therefore comes
                ' alongside a shorter path than it does for the month/day items above.
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(46 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "被保険者期間算定対象期間_基礎日数", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If


            ' 令和対応 2019/02/06 ===============================================
            ' 賃金支払対象期間
            If Trim(strFileLineData.strFileCellData(47 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_開始
                ' Offsets 5 to 9 repeat the layout of offsets 0 to 4 for the wage payment period:
                ' start month and day, end month and day, then the day count in the group-path
                ' form.
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(47 + (LoopCnt * 14)), strNew & "賃金支払対象期間_開始", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(48 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_開始
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(48 + (LoopCnt * 14)), strNew & "賃金支払対象期間_開始", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(49 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(49 + (LoopCnt * 14)), strNew & "賃金支払対象期間_終了", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(50 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(50 + (LoopCnt * 14)), strNew & "賃金支払対象期間_終了", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(51 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_基礎日数
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(51 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金支払対象期間_基礎日数", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If


            ' Offsets 10 to 13 are wage A, wage B, total and note, all passed with the group-path
            ' form and the row number.
            If Trim(strFileLineData.strFileCellData(52 + (LoopCnt * 14))) <> "" Then ' 賃金額A
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(52 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金額A", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(53 + (LoopCnt * 14))) <> "" Then ' 賃金額B
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(53 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金額B", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(54 + (LoopCnt * 14))) <> "" Then ' 賃金額計
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(54 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金額計", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(55 + (LoopCnt * 14))) <> "" Then ' 備考
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(55 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "備考", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
        Next LoopCnt

        If Trim(strFileLineData.strFileCellData(252)) <> "" Then ' 賃金に関する特記事項
            ' Cell 252 is the first cell after the last first-sheet row (238 to 251). Its value
            ' goes directly under the first sheet root.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(252), strParent & "賃金に関する特記事項", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        strNew = strParent & "休業開始時における雇用期間/"
        ' 第三面 (4)休業開始時における雇用期間
        If Trim(strFileLineData.strFileCellData(253)) <> "" Then ' 雇用期間の定め 有無
            ' Cell 253 is the employment-period flag, written under the employment-period group.
            ' The end date below starts at cell 255; cell 254 is not read.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(253), strNew & "雇用期間の定め", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        ' 雇用期間終了/年
        If Trim(strFileLineData.strFileCellData(255)) <> "" Then
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(255), strNew & "雇用期間_終了/年", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        ' 雇用期間終了/月
        If Trim(strFileLineData.strFileCellData(256)) <> "" Then
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(256), strNew & "雇用期間_終了/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        ' 雇用期間終了/日
        If Trim(strFileLineData.strFileCellData(257)) <> "" Then
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(257), strNew & "雇用期間_終了/日", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(258)) <> "" Then ' 雇用期間_年月数/年
            ' Cells 258 and 259 hold the length of employment as separate year and month counts.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(258), strNew & "雇用期間_年月数/年", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(259)) <> "" Then ' 雇用期間_年月数/月
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(259), strNew & "雇用期間_年月数/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        strNew = strParent & "社会保険労務士記載欄/"
        ' 第三面 (5)社会保険労務士記載欄
        If Trim(strFileLineData.strFileCellData(261)) <> "" Then ' 作成年月日/年
            ' Cells 261 to 269 fill the preparer section: creation date, agent indication, name, a
            ' three-part phone number and a remarks field. Cell 260 is not read.
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(261), strNew & "作成年月日/年", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(262)) <> "" Then ' 作成年月日/月
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(262), strNew & "作成年月日/月", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(263)) <> "" Then ' 作成年月日/日
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(263), strNew & "作成年月日/日", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(264)) <> "" Then ' 提出代行者_事務代理者の表示
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(264), strNew & "提出代行者_事務代理者の表示", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(265)) <> "" Then ' 氏名
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(265), strNew & "氏名", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(266)) <> "" Then ' 電話番号/市外局番
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(266), strNew & "電話番号/市外局番", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(267)) <> "" Then ' 電話番号/市内局番
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(267), strNew & "電話番号/市内局番", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(268)) <> "" Then ' 電話番号/加入者番号
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(268), strNew & "電話番号/加入者番号", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If
        If Trim(strFileLineData.strFileCellData(269)) <> "" Then ' 付記欄
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(269), strNew & "付記欄", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' TOP A-250075-107_2/続紙/ （一括申請用）

        strParent = "A-250075-107_2/続紙/"
        '２枚目 Start
        strNew = strParent & "休業等を開始した日前の賃金支払状況等2/"
        ' 第三面 (3)休業等を開始した日前の賃金支払状況等
        For LoopCnt = 0 To 14
            ' strParent now points at the continuation page of sheet 2, and strNew at its
            ' wage-status group. The same 14-cell row layout starts at cell 282: LoopCnt = 0 reads
            ' 282 to 295, and LoopCnt = 14 reads 478 to 491. Cells 270 to 281 are not read
            ' anywhere.
            If Trim(strFileLineData.strFileCellData(282 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_開始/月
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(282 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_開始", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(283 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_開始/日
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(283 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_開始", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(284 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(284 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_終了", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(285 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(285 + (LoopCnt * 14)), strNew & "被保険者期間算定対象期間_終了", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(286 + (LoopCnt * 14))) <> "" Then ' 被保険者期間算定対象期間_基礎日数
                ' As on the first sheet, the day count, wages and note pass the group path without
                ' a trailing slash, with the row number as a separate argument.
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(286 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "被保険者期間算定対象期間_基礎日数", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If

            ' 令和対応 2019/02/06 ===============================================
            ' 賃金支払対象期間

            If Trim(strFileLineData.strFileCellData(287 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_開始/月
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(287 + (LoopCnt * 14)), strNew & "賃金支払対象期間_開始", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(288 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_開始/日
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(288 + (LoopCnt * 14)), strNew & "賃金支払対象期間_開始", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(289 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(289 + (LoopCnt * 14)), strNew & "賃金支払対象期間_終了", LoopCnt + 1, "月", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(290 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_終了
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(290 + (LoopCnt * 14)), strNew & "賃金支払対象期間_終了", LoopCnt + 1, "日", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(291 + (LoopCnt * 14))) <> "" Then ' 賃金支払対象期間_基礎日数
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(291 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金支払対象期間_基礎日数", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If

            If Trim(strFileLineData.strFileCellData(292 + (LoopCnt * 14))) <> "" Then ' 賃金額A
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(292 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金額A", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(293 + (LoopCnt * 14))) <> "" Then ' 賃金額B
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(293 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金額B", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(294 + (LoopCnt * 14))) <> "" Then ' 賃金額計
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(294 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "賃金額計", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
            If Trim(strFileLineData.strFileCellData(295 + (LoopCnt * 14))) <> "" Then ' 備考
                ErrCode = XMLItemAcc2(2, strFileLineData.strFileCellData(295 + (LoopCnt * 14)), strParent & "休業等を開始した日前の賃金支払状況等2", LoopCnt + 1, "備考", objNode)
                intErrCnt = intErrCnt + ErrCode
            End If
        Next LoopCnt


        ' Cell 492 comes right after the last continuation row. It is written under the
        ' continuation page, because strParent still holds that path here.
        If Trim(strFileLineData.strFileCellData(492)) <> "" Then ' 賃金に関する特記事項
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(492), strParent & "賃金に関する特記事項", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' strParent is reset to the sheet 2 root without the continuation step, so the two flags
        ' below land directly under it rather than under the continuation page.
        strParent = "A-250075-107_2/"

        ' Cells 493 and 494 are copied as given; this function does not interpret the flag values.
        If Trim(strFileLineData.strFileCellData(493)) <> "" Then ' check_flg
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(493), strParent & "check_flg", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        If Trim(strFileLineData.strFileCellData(494)) <> "" Then ' check_flg2
            ErrCode = XMLItemWrite(strFileLineData.strFileCellData(494), strParent & "check_flg2", objNode)
            intErrCnt = intErrCnt + ErrCode
        End If

        ' A nonzero total means at least one write returned a nonzero code. In that case -40 is
        ' logged and the function exits without calling XMLSave or moving anything, so
        ' strSinseiUnit stays unchanged.
        If intErrCnt <> 0 Then
            '失敗時の処理
            'エラーログ出力関数
            ErrLogMake(-40, intSinseiNum, "")

            'メモリ開放
            objNode = Nothing
            ' The references are cleared before each early exit, and again at the normal end, so
            ' the document object is released on every path after a successful load.
            objXMLDoc = Nothing
            Exit Function
        End If

        ' The document is saved back to the same working path it was loaded from. The move below
        ' therefore handles the filled version, not the bare template copy.
        ErrCode = XMLSave(strXMLFile, objXMLDoc)

        ' A save failure is logged as -46; the caller's unit structure is not updated.
        If ErrCode <> 0 Then
            '失敗時の処理
            'エラーログ出力関数
            ErrLogMake(-46, intSinseiNum, "")
            'メモリ開放
            objNode = Nothing
            objXMLDoc = Nothing
            Exit Function
        End If

        ' Only the name part of the working path is taken here. The same name is passed to the
        ' move and later stored for the caller.
        strTempFileName = GetFileName(strXMLFile)

        'ファイルの移動
        ErrCode = AppointSetFolder(strXMLFile, intSinSetNum + 1, strTempFileName)

        ' AppointSetFolder receives the set number as 1-based: intSinSetNum = 0 becomes set 1. A
        ' nonzero result is logged as -41 and leaves strSinseiUnit unchanged.
        If ErrCode <> 0 Then
            '失敗時の処理
            'エラーログ出力関数
            ErrLogMake(-41, intSinseiNum, "")
            'メモリ開放
            objNode = Nothing
            objXMLDoc = Nothing
            Exit Function
        End If

        ' The unit structure is updated only on this success path, and only element 0 of its
        ' file-name array is set. The log line uses the same 1-based number; for example,
        ' intSinSetNum = 2 logs "3 セット目".
        strSinseiUnit.strTempFileName(0) = strTempFileName
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
        '-----------------------------------------

        'メモリ開放
        objNode = Nothing
        objXMLDoc = Nothing
        ' 0 is returned only here, after the load, every write, the save and the move have all
        ' succeeded.
        SetXML20457_2 = 0
        Exit Function
    End Function

End Module
