' Fills a copy of a bundled XML form template with one row of batch-input cells and files the
' result for one application set. SetXML20432_2 copies the template and loads the copy through
' basXMLAccess. It then writes each non-blank cell to a fixed element path on the first page, on
' the continuation sheet and on two flag elements. It saves the copy and passes it to
' basIkkatuRun.AppointSetFolder. Every write's return code is summed, and a nonzero sum aborts the
' set with a logged error only after all writes have been tried. The function returns -1 on any
' failure, and 0 once the file has been filed and its name stored in the caller's set unit.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Module basSetXML20432_2

    ''' <summary>
    ''' strFileLineData holds one input row, and its strFileCellData array is read up to index 494,
    ''' so it must be at least that long. intSinSetNum is a zero-based set number; it is shown in
    ''' the log and used for filing as intSinSetNum + 1. strSinseiUnit receives the produced file
    ''' name in strTempFileName(0), and only on success. Error logs carry basIkkatuRun.intSinseiNum,
    ''' not this parameter.
    ''' </summary>
    Function SetXML20432_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' Holds the loaded working copy; it is the object XMLSave writes back to disk at the end.
        Dim DomDoc As MSXML2.DOMDocument60 'XMLドキュメントオブジェクト
        ' Filled by XMLLoad and then passed with a relative path string to every write call below,
        ' so it is the starting point all item paths are resolved from.
        Dim ParNode As MSXML2.IXMLDOMNode 'ノードオブジェクト
        Dim intCnt As Short
        ' Starts at 0 as a Short and collects every write's return code; it is tested only once,
        ' after the last write.
        Dim intErrSum As Short '項目セット結果の合計
        Dim strSavFilName As String
        Dim strTempFileName As String
        ' Zero-based row counter of the two 15-row loops; XMLItemAcc2 is given i + 1, so rows are
        ' numbered 1 to 15 there.
        Dim i As Short '添え字
        Dim strTempFileFullPath As String 'ワーキングファイルのフルパス
        ' Page prefix: the first page, then the continuation sheet, then the bare second page for
        ' the flags.
        Dim strNodePath As String
        ' Section prefix, built from strNodePath at the moment it is assigned; it must be rebuilt
        ' whenever strNodePath changes.
        Dim strItemPath As String

        'XMLオブジェクト
        DomDoc = New MSXML2.DOMDocument60
        'ノードオブジェクト
        ParNode = Nothing

        ' Preset to -1 so that every Exit Function before the final assignment reports failure to
        ' the caller.
        SetXML20432_2 = -1

        ' The template sits in the XML folder under the application directory; it is only copied,
        ' never loaded or written itself.
        strTempFileFullPath = My.Application.Info.DirectoryPath & "\XML\" & "495000020432029974.xml"
        ' Copies the template onto a fixed _01 name, overwriting any copy left by an earlier set.
        ' FileCopy raises an exception if the template is missing, and nothing here catches it. On
        ' every later failure exit the copy stays in the folder.
        FileCopy(strTempFileFullPath, My.Application.Info.DirectoryPath & "\XML\" & "495000020432029974_01.xml")
        ' Same path as the copy target; load, save and filing all work on this name from here on.
        strSavFilName = My.Application.Info.DirectoryPath & "\XML\" & "495000020432029974_01.xml"

        ' XMLLoad is treated as successful only when it returns 0. On any other value the error is
        ' logged as -42 and the function leaves with -1 before any cell is written.
        intCnt = basXMLAccess.XMLLoad(strSavFilName, "DataRoot", DomDoc, ParNode)
        If intCnt <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        ' Every item in this first block is addressed under the first page element.
        strNodePath = "A-250077-002_1/"

        '事業主⇒被保険者情報 ---------------------------------------------------------------------------
        '一般被保険者の休業開始時賃金月額証明書
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Each cell is tested after Trim but written untrimmed, so surrounding spaces reach
            ' the XML. A blank cell skips its write and leaves the template's content at that
            ' element. The pattern repeats for every item below.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), strNodePath & "休業開始時賃金月額証明書", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '一般被保険者の所定労働時間短縮開始時賃金証明書
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), strNodePath & "所定労働時間短縮開始時賃金証明書", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '被保険者番号/被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            ' The insured number arrives as three cells, 5 to 7, and each goes to its own
            ' sub-element under 被保険者番号. The office number in cells 8 to 10 follows the same split.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), strNodePath & "被保険者番号/被保険者番号4桁", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '被保険者番号/被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), strNodePath & "被保険者番号/被保険者番号6桁", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '被保険者番号/被保険者番号CD
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), strNodePath & "被保険者番号/被保険者番号CD", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所番号/事業所番号4桁
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), strNodePath & "事業所番号/事業所番号4桁", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所番号/事業所番号6桁
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), strNodePath & "事業所番号/事業所番号6桁", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所番号/事業所番号CD
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), strNodePath & "事業所番号/事業所番号CD", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        'フリガナ
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), strNodePath & "フリガナ", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の氏名
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), strNodePath & "休業等を開始した者の氏名", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した日の年月日-年
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' The date's year, month and day come from cells 14, 15 and 16; cell 13 is not read.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), strNodePath & "休業等を開始した日の年月日/年", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した日の年月日-月
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), strNodePath & "休業等を開始した日の年月日/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した日の年月日-日
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), strNodePath & "休業等を開始した日の年月日/日", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所名称
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), strNodePath & "事業所/名称", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所所在地
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), strNodePath & "事業所/所在地", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所の電話番号
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            ' The office telephone number is split over cells 19, 20 and 21 into three
            ' sub-elements under 事業所/電話番号; the address phone in cells 25 to 27 is laid out the
            ' same way.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), strNodePath & "事業所/電話番号/市外局番", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所の電話番号
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), strNodePath & "事業所/電話番号/市内局番", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業所の電話番号
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), strNodePath & "事業所/電話番号/加入者番号", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の住所又は居所（郵便番号）
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            ' The postal code is written as two parts from cells 22 and 23, and the address text
            ' itself comes from cell 24.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), strNodePath & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の住所又は居所（郵便番号）
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), strNodePath & "休業等を開始した者の住所又は居所/郵便番号/町域番号", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の住所又は居所（住所）
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), strNodePath & "休業等を開始した者の住所又は居所/住所", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の住所又は居所（電話番号）
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), strNodePath & "休業等を開始した者の住所又は居所/電話番号/市外局番", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の住所又は居所（電話番号）
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), strNodePath & "休業等を開始した者の住所又は居所/電話番号/市内局番", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した者の住所又は居所（電話番号）
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), strNodePath & "休業等を開始した者の住所又は居所/電話番号/加入者番号", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業主の住所又は所在地
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), strNodePath & "事業主/住所", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '事業主の氏名
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), strNodePath & "事業主/氏名", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した日-月
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' Cells 30 and 31 write month and day to a separate 休業等を開始した日 element. This is
            ' distinct from the year-month-day element filled from cells 14 to 16.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), strNodePath & "休業等を開始した日/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '休業等を開始した日-日
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), strNodePath & "休業等を開始した日/日", ParNode)
            intErrSum = intErrSum + intCnt
        End If

        ' Wage section 1 is a single row in cells 32 to 41. It is written with plain XMLItemWrite
        ' and carries no row number.
        strItemPath = strNodePath & "休業等を開始した日前の賃金支払状況等1/"

        '一般被保険者の休業開始時賃金月額証明書
        '被保険者期間算定対象期間（開始）-月
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), strItemPath & "被保険者期間算定対象期間_開始/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '被保険者期間算定対象期間（開始）-日
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), strItemPath & "被保険者期間算定対象期間_開始/日", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '被保険者期間算定対象期間（基礎日数）
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), strItemPath & "被保険者期間算定対象期間_基礎日数", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '賃金支払対象期間（開始）-月
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), strItemPath & "賃金支払対象期間_開始/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '賃金支払対象期間（開始）-日
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), strItemPath & "賃金支払対象期間_開始/日", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '賃金支払対象期間（基礎日数）
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), strItemPath & "賃金支払対象期間_基礎日数", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '賃金額A
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), strItemPath & "賃金額A", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '賃金額B
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), strItemPath & "賃金額B", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '賃金額計
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), strItemPath & "賃金額計", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '備考
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), strItemPath & "備考", ParNode)
            intErrSum = intErrSum + intCnt
        End If

        strItemPath = strNodePath & "休業等を開始した日前の賃金支払状況等2/"
        ' Wage section 2 has 15 rows of 14 cells each, starting at cell 42, so row i uses cells 42
        ' + 14i through 55 + 14i. For i = 0 that is 42 to 55; for i = 14 it is 238 to 251, which
        ' ends just before cell 252.
        For i = 0 To 14
            '一般被保険者の休業開始時賃金月額証明書
            '被保険者期間算定対象期間（開始）-月
            If Trim(strFileLineData.strFileCellData(42 + (14 * i))) <> "" Then
                ' XMLItemAcc2 gets the constant 2, the cell value, a base path, the 1-based row
                ' number and a leaf name. For the start and end dates the base path names the date
                ' group inside the row section, and 月 or 日 is the leaf.
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(42 + (14 * i)), strItemPath & "被保険者期間算定対象期間_開始", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（開始）-日
            If Trim(strFileLineData.strFileCellData(43 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(43 + (14 * i)), strItemPath & "被保険者期間算定対象期間_開始", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（終了）-月
            If Trim(strFileLineData.strFileCellData(44 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(44 + (14 * i)), strItemPath & "被保険者期間算定対象期間_終了", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（終了）-日
            If Trim(strFileLineData.strFileCellData(45 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(45 + (14 * i)), strItemPath & "被保険者期間算定対象期間_終了", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（基礎日数）
            If Trim(strFileLineData.strFileCellData(46 + (14 * i))) <> "" Then
                ' The base-day count, amounts and remarks are passed with the row section itself
                ' as the numbered path and the field name as the leaf. The date fields instead use
                ' a date group below the row.
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(46 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（開始）-月
            If Trim(strFileLineData.strFileCellData(47 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(47 + (14 * i)), strItemPath & "賃金支払対象期間_開始", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（開始）-日
            If Trim(strFileLineData.strFileCellData(48 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(48 + (14 * i)), strItemPath & "賃金支払対象期間_開始", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（終了）-月
            If Trim(strFileLineData.strFileCellData(49 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(49 + (14 * i)), strItemPath & "賃金支払対象期間_終了", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（終了）-日
            If Trim(strFileLineData.strFileCellData(50 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(50 + (14 * i)), strItemPath & "賃金支払対象期間_終了", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（基礎日数）
            If Trim(strFileLineData.strFileCellData(51 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(51 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金額A
            If Trim(strFileLineData.strFileCellData(52 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(52 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金額B
            If Trim(strFileLineData.strFileCellData(53 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(53 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金額計
            If Trim(strFileLineData.strFileCellData(54 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(54 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '備考
            If Trim(strFileLineData.strFileCellData(55 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(55 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", ParNode)
                intErrSum = intErrSum + intCnt
            End If
        Next

        '賃金に関する特記事項
        If Trim(strFileLineData.strFileCellData(252)) <> "" Then
            ' Cell 252 follows directly after the last cell of row 15 and is written outside the
            ' loop, once per page.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(252), strNodePath & "賃金に関する特記事項", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        ' Employment-period section: cell 253 is the period-type entry, the end date is in cells
        ' 255 to 257 and the length in years and months is in 258 and 259. Cell 254 is not read.
        strItemPath = strNodePath & "休業開始時における雇用期間/"
        '雇用期間の定め
        If Trim(strFileLineData.strFileCellData(253)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(253), strItemPath & "雇用期間の定め", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '雇用期間-終了-年
        If Trim(strFileLineData.strFileCellData(255)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(255), strItemPath & "雇用期間_終了/年", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '雇用期間-終了-月
        If Trim(strFileLineData.strFileCellData(256)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(256), strItemPath & "雇用期間_終了/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '雇用期間-終了-日
        If Trim(strFileLineData.strFileCellData(257)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(257), strItemPath & "雇用期間_終了/日", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '雇用期間-年月数-年
        If Trim(strFileLineData.strFileCellData(258)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(258), strItemPath & "雇用期間_年月数/年", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '雇用期間-年月数-月
        If Trim(strFileLineData.strFileCellData(259)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(259), strItemPath & "雇用期間_年月数/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If


        ' Section for the labour and social security attorney: creation date in cells 261 to 263,
        ' then the agent indication, name, three-part phone and an extra note in cells 264 to 269.
        strItemPath = strNodePath & "社会保険労務士記載欄/"
        '作成年月日-年
        If Trim(strFileLineData.strFileCellData(261)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(261), strItemPath & "作成年月日/年", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '作成年月日-月
        If Trim(strFileLineData.strFileCellData(262)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(262), strItemPath & "作成年月日/月", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '作成年月日-日
        If Trim(strFileLineData.strFileCellData(263)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(263), strItemPath & "作成年月日/日", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '提出代行者/事務代理者の表示
        If Trim(strFileLineData.strFileCellData(264)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(264), strItemPath & "提出代行者_事務代理者の表示", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '社労士記載欄-氏名
        If Trim(strFileLineData.strFileCellData(265)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(265), strItemPath & "氏名", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '社労士記載欄-電話番号-市外局番
        If Trim(strFileLineData.strFileCellData(266)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(266), strItemPath & "電話番号/市外局番", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '社労士記載欄-電話番号-市内局番
        If Trim(strFileLineData.strFileCellData(267)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(267), strItemPath & "電話番号/市内局番", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '社労士記載欄-電話番号-加入者番号
        If Trim(strFileLineData.strFileCellData(268)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(268), strItemPath & "電話番号/加入者番号", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        '付記欄
        If Trim(strFileLineData.strFileCellData(269)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(269), strItemPath & "付記欄", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        ' Switches to the continuation sheet under the second page element. strItemPath is
        ' reassigned right after this line, because it copied the old prefix when it was last
        ' built.
        strNodePath = "A-250077-002_2/続紙/"
        strItemPath = strNodePath & "休業等を開始した日前の賃金支払状況等2/"
        ' The same 15-row, 14-cell layout as the first page, starting at cell 282. Row 0 uses
        ' cells 282 to 295, and row 14 uses 478 to 491, so cell 492 comes next.
        For i = 0 To 14
            '一般被保険者の休業開始時賃金月額証明書
            '被保険者期間算定対象期間（開始）-月
            If Trim(strFileLineData.strFileCellData(282 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(282 + (14 * i)), strItemPath & "被保険者期間算定対象期間_開始", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（開始）-日
            If Trim(strFileLineData.strFileCellData(283 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(283 + (14 * i)), strItemPath & "被保険者期間算定対象期間_開始", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（終了）-月
            If Trim(strFileLineData.strFileCellData(284 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(284 + (14 * i)), strItemPath & "被保険者期間算定対象期間_終了", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（終了）-日
            If Trim(strFileLineData.strFileCellData(285 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(285 + (14 * i)), strItemPath & "被保険者期間算定対象期間_終了", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '被保険者期間算定対象期間（基礎日数）
            If Trim(strFileLineData.strFileCellData(286 + (14 * i))) <> "" Then
                ' As on the first page, the row-level fields are numbered on the row section
                ' itself, but the base now starts from the continuation-sheet prefix.
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(286 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（開始）-月
            If Trim(strFileLineData.strFileCellData(287 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(287 + (14 * i)), strItemPath & "賃金支払対象期間_開始", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（開始）-日
            If Trim(strFileLineData.strFileCellData(288 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(288 + (14 * i)), strItemPath & "賃金支払対象期間_開始", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（終了）-月
            If Trim(strFileLineData.strFileCellData(289 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(289 + (14 * i)), strItemPath & "賃金支払対象期間_終了", i + 1, "月", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（終了）-日
            If Trim(strFileLineData.strFileCellData(290 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(290 + (14 * i)), strItemPath & "賃金支払対象期間_終了", i + 1, "日", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金支払対象期間（基礎日数）
            If Trim(strFileLineData.strFileCellData(291 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(291 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金額A
            If Trim(strFileLineData.strFileCellData(292 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(292 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金額B
            If Trim(strFileLineData.strFileCellData(293 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(293 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '賃金額計
            If Trim(strFileLineData.strFileCellData(294 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(294 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", ParNode)
                intErrSum = intErrSum + intCnt
            End If
            '備考
            If Trim(strFileLineData.strFileCellData(295 + (14 * i))) <> "" Then
                intCnt = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(295 + (14 * i)), strNodePath & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", ParNode)
                intErrSum = intErrSum + intCnt
            End If
        Next
        '賃金に関する特記事項
        If Trim(strFileLineData.strFileCellData(492)) <> "" Then
            ' Cell 492 is written under the continuation sheet, because strNodePath still contains
            ' 続紙 here. It must stay ahead of the prefix change on the next line.
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(492), strNodePath & "賃金に関する特記事項", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        ' Drops 続紙 so that the two flag cells, 493 and 494, sit directly under the second page
        ' element rather than inside the continuation sheet.
        strNodePath = "A-250077-002_2/"
        'check_flg
        If Trim(strFileLineData.strFileCellData(493)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(493), strNodePath & "check_flg", ParNode)
            intErrSum = intErrSum + intCnt
        End If
        'check_flg2
        If Trim(strFileLineData.strFileCellData(494)) <> "" Then
            intCnt = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(494), strNodePath & "check_flg2", ParNode)
            intErrSum = intErrSum + intCnt
        End If


        ' All writes were attempted before this check, so one failing item does not stop the
        ' others, but any nonzero total fails the whole set. The error is logged as -40, the
        ' document is dropped unsaved and the function returns -1.
        If intErrSum <> 0 Then
            '項目セット
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ParNode = Nothing
            DomDoc = Nothing
            Exit Function
        End If

        'XML保存・クローズ
        intCnt = basXMLAccess.XMLSave(strSavFilName, DomDoc)
        ' Save failure is logged as -46; the partially filled working copy is not filed and the
        ' function returns -1.
        If intCnt <> 0 Then
            'XML保存でエラー
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            ParNode = Nothing
            DomDoc = Nothing
            Exit Function
        End If


        '処理終了------------------------------------------------------------------------------------------------------
        strTempFileName = basIkkatuRun.GetFileName(strSavFilName)
        ' Passes the saved file to AppointSetFolder with the 1-based set number and the name taken
        ' from GetFileName. With intSinSetNum = 2 the set number passed is 3. A nonzero result
        ' logs -41 and returns -1.
        intCnt = basIkkatuRun.AppointSetFolder(strSavFilName, intSinSetNum + 1, strTempFileName)
        If intCnt <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            ParNode = Nothing
            DomDoc = Nothing
            Exit Function
        End If


        ' The name is stored only after filing succeeded, so the caller finds it in slot 0 only
        ' for sets that completed.
        strSinseiUnit.strTempFileName(0) = strTempFileName

        ' Writes the progress line with the 1-based set number; intSinSetNum = 0 logs "1 セット目
        ' 申請書ファイル作成 完了!".
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Releases both references on the success path too, as the failure exits after the load
        ' step do.
        ParNode = Nothing
        DomDoc = Nothing

        ' 0 is reached only when load, every item write, the save and the filing have all returned
        ' 0.
        SetXML20432_2 = 0

    End Function

End Module
