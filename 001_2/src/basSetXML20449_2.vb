' Fills one application's XML document from a single imported data row and files the result into
' the numbered output set. A template in the application's XML folder is copied to a working file
' and loaded with XMLLoad. Then each non-blank cell of strFileLineData.strFileCellData from index
' 3 to 478 is written to a fixed path below the DataRoot node, either singly through XMLItemWrite
' or as one of twelve repeated wage rows through XMLItemAcc2. The return values of all those
' writes are added up in intRecCnt. Only when that sum is zero is the document saved, placed by
' AppointSetFolder for the current set, and its file name stored in strSinseiUnit. Each failing
' stage logs its own negative code through ErrLogMake and leaves the function returning -1.
Option Strict Off
Option Explicit On

Imports MSXML2
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds a single function that handles one data row per call. No module-level state is declared,
''' so nothing is carried from one call to the next.
''' </summary>
Module basSetXML20449_2
    '********************************************************************************
    '*  機能：取り込んだ申請データをXMLファイルに設定する
    '*  引数説明
    '*      :strFileLineData      ：ファイルから取り込んだ申請管理１行分のデータ
    '*      :intSinSetNum       ：申請書セットをカウントする変数
    '*      :strSinseiUnit      ：グループを生成する元となったファイルデータの構造体
    '*  戻り値
    '*      0未満               ：エラー
    '*      0                   ：正常終了
    '********************************************************************************
    Public Function SetXML20449_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
        ' objXML is the whole document that is later handed to XMLSave. objXMLDataRoot is the node
        ' that XMLLoad returns for the name "DataRoot", and every write below resolves its path
        ' relative to that node. Both are set to Nothing on each exit that follows a successful
        ' load.
        Dim objXML As New MSXML2.DOMDocument60
        ' Cleared before the load so that it holds only what XMLLoad supplies for this call.
        Dim objXMLDataRoot As MSXML2.IXMLDOMNode
        ' Reused for the result of every helper call. It is read once after the load, save and
        ' folder steps, and added into intRecCnt after each field write.
        Dim intReturn As Short
        ' Loop counter for the two twelve-row wage blocks. It selects both the cell offset and the
        ' row number passed to XMLItemAcc2.
        Dim intCnt As Short
        ' Running sum of every write's return value. As a Short it starts at 0. If each write
        ' returns 0 it stays 0 and the document is saved; if even one write returns, for example,
        ' 1, the sum becomes 1 and the check near the end aborts with -40.
        Dim intRecCnt As Short
        ' Path of the file being built. It first names the template and is then repointed at the
        ' working copy, which the save, GetFileName and AppointSetFolder steps all use.
        Dim strAtesaki As String
        '変数初期化 
        objXMLDataRoot = Nothing
        ' The function result is preset to -1 so that every Exit Function below reports failure.
        ' Only the last statement sets it to 0.
        SetXML20449_2 = -1
        ' Builds the template path under the application's XML folder and copies the template to a
        ' sibling file whose name ends in _01. strAtesaki is reassigned to the copy only after
        ' FileCopy, so the template file itself is only read and can be reused for the next row.
        ' No error handler surrounds FileCopy, so a failed copy raises an exception to the caller
        ' instead of taking the -1 path.
        strAtesaki = My.Application.Info.DirectoryPath & "\XML\495000020449029992.xml"
        FileCopy(strAtesaki, My.Application.Info.DirectoryPath & "\XML\495000020449029992_01.xml")
        strAtesaki = My.Application.Info.DirectoryPath & "\XML\495000020449029992_01.xml"
        ' Loads the working copy and locates its DataRoot node. A nonzero result stops the
        ' function before any field is written, because every later path depends on
        ' objXMLDataRoot.
        intReturn = XMLLoad(strAtesaki, "DataRoot", objXML, objXMLDataRoot)
        If intReturn <> 0 Then
            ' Error code -42 marks a load failure and is logged together with intSinseiNum. objXML
            ' is not released on this path.
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        ' Prefix for the first-sheet fields. Joined with a relative path it gives, for example,
        ' "A-250046-004_1/被保険者番号/被保険者番号4桁" below DataRoot.
        Const head As String = "A-250046-004_1/"

        ' The first progress checkpoint logs intRecCnt, which is still 0 here. The numbered
        ' checkpoints that follow let the log show after which section the sum first became
        ' nonzero.
        GSLogOut("★2-1 [" & intRecCnt.ToString & "]")
        ' Every field uses the same rule. The cell is trimmed only for the test, and the untrimmed
        ' text is what gets written. Empty or all-space cells are skipped, so the node in the
        ' template copy keeps whatever the template held. Cells 0 to 2 of the row are not read by
        ' this function.
        If VB.Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' The insured person's number arrives split into three cells, 3, 4 and 5, and each
            ' part is written to its own child node. The cells are not joined or checked here.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(3), head & "被保険者番号/被保険者番号4桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(4), head & "被保険者番号/被保険者番号6桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(5), head & "被保険者番号/被保険者番号CD", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' The office number follows the same three-part split, using cells 6, 7 and 8.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(6), head & "事業所番号/事業所番号4桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(7), head & "事業所番号/事業所番号6桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(8), head & "事業所番号/事業所番号CD", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(9)) <> "" Then
            ' Cells 9 and 10 carry the reading of the name and the name itself, written to two
            ' separate nodes.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(9), head & "離職者氏名_フリガナ", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(10), head & "離職者氏名", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(11)) <> "" Then
            ' The separation date arrives as four cells, 11 to 14 (era, year, month, day). Each
            ' part is written as text with no date check, so an impossible combination still
            ' reaches the XML.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(11), head & "離職年月日/年号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(12), head & "離職年月日/年", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(13), head & "離職年月日/月", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(14), head & "離職年月日/日", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(15)) <> "" Then
            ' Cells 15 to 19 give the office's name, location and a telephone number split into
            ' three parts.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(15), head & "事業所/名称", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(16), head & "事業所/所在地", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(17), head & "事業所/電話番号/市外局番", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(18), head & "事業所/電話番号/市内局番", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(19), head & "事業所/電話番号/加入者番号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(20)) <> "" Then
            ' Cells 20 to 25 give the separated person's postal code in two parts, the address,
            ' and a three-part telephone number.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(20), head & "離職者の住所又は居所/郵便番号/配達局番号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(21), head & "離職者の住所又は居所/郵便番号/町域番号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(22), head & "離職者の住所又は居所/住所", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(23), head & "離職者の住所又は居所/電話番号/市外局番", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(24), head & "離職者の住所又は居所/電話番号/市内局番", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(25), head & "離職者の住所又は居所/電話番号/加入者番号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(26)) <> "" Then
            ' The employer block starts with cell 26. Cells 27 and 28 follow after the next
            ' checkpoint as upper and lower name lines.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(26), head & "事業主/住所", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Checkpoint after the first-sheet identity fields, cells 3 to 26.
        GSLogOut("★2-2 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(27), head & "事業主/氏名_上段", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(28), head & "事業主/氏名_下段", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(29)) <> "" Then
            ' Cells 29 and 30 hold only the month and day of the day after separation. No year
            ' node is written here.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(29), head & "離職日の翌日/月", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(30), head & "離職日の翌日/日", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(31)) <> "" Then
            ' Cells 31 to 40 fill the single, non-repeating group 賃金支払状況等1 through plain
            ' XMLItemWrite. This group is separate from the twelve numbered rows of 賃金支払状況等2 that
            ' the loop below writes.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(31), head & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(32), head & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(33), head & "賃金支払状況等1/賃金支払基礎日数", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(34), head & "賃金支払状況等1/賃金支払対象期間_開始/月", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(35), head & "賃金支払状況等1/賃金支払対象期間_開始/日", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(36), head & "賃金支払状況等1/賃金支払対象期間_基礎日数", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(37), head & "賃金支払状況等1/賃金額A", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(38), head & "賃金支払状況等1/賃金額B", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(39), head & "賃金支払状況等1/賃金額計", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(40), head & "賃金支払状況等1/備考", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Checkpoint before the repeated wage rows.
        GSLogOut("★2-3 [" & intRecCnt.ToString & "]")
        ' Each of the twelve rows takes fifteen consecutive cells, from 41 + 15 × intCnt to 55 +
        ' 15 × intCnt. For intCnt = 0 that is cells 41 to 55, and for intCnt = 11 it is cells 206
        ' to 220. The loop therefore covers 41 to 220, and the next fixed field starts at 221.
        ' Changing the row count or the fifteen-cell width shifts every index after 220.
        For intCnt = 0 To 11
            If VB.Trim(strFileLineData.strFileCellData(41 + (intCnt * 15))) <> "" Then
                ' XMLItemAcc2 receives the constant 2, the cell text, a group path, the row number
                ' intCnt + 1 (1 to 12), and a child name. For intCnt = 3 the month of the period
                ' start comes from cell 86 and goes to row 4.
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(41 + (intCnt * 15)), head & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(42 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(42 + (intCnt * 15)), head & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(43 + (intCnt * 15))) <> "" Then
                ' Start and end of the period are written as separate month and day pairs under
                ' their own path, each time with the child name 月 or 日.
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(43 + (intCnt * 15)), head & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(44 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(44 + (intCnt * 15)), head & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(45 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(45 + (intCnt * 15)), head & "賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(46 + (intCnt * 15))) <> "" Then
                ' Unlike the month and day fields, these entries pass the group 賃金支払状況等2 itself as
                ' the path and put the field name in the child-name argument. Keep this split when
                ' adding columns.
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(46 + (intCnt * 15)), head & "賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(47 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(47 + (intCnt * 15)), head & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(48 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(48 + (intCnt * 15)), head & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(49 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(49 + (intCnt * 15)), head & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(50 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(50 + (intCnt * 15)), head & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(51 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(51 + (intCnt * 15)), head & "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(52 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(52 + (intCnt * 15)), head & "賃金支払状況等2", intCnt + 1, "賃金額A", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(53 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(53 + (intCnt * 15)), head & "賃金支払状況等2", intCnt + 1, "賃金額B", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(54 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(54 + (intCnt * 15)), head & "賃金支払状況等2", intCnt + 1, "賃金額計", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(55 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(55 + (intCnt * 15)), head & "賃金支払状況等2", intCnt + 1, "備考", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
        Next intCnt

        ' Checkpoint after the twelve rows. The fixed layout resumes at cell 221.
        GSLogOut("★2-4 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(221)) <> "" Then
            ' Cell 221 holds the special notes about wages and cell 222 the separated person's
            ' signature. Both are single nodes.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(221), head & "賃金に関する特記事項", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(222)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(222), head & "離職者署名", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(223)) <> "" Then
            ' Cells 223 to 226 give the creation date of the labour and social security attorney
            ' section as era, year, month and day, again without validation.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(223), head & "社会保険労務士記載欄/作成年月日/年号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(224)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(224), head & "社会保険労務士記載欄/作成年月日/年", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(225)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(225), head & "社会保険労務士記載欄/作成年月日/月", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(226)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(226), head & "社会保険労務士記載欄/作成年月日/日", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(227)) <> "" Then
            ' Cells 227 to 232 complete that section: the agent indication, name, a three-part
            ' telephone number and the note field.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(227), head & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(228)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(228), head & "社会保険労務士記載欄/氏名", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(229)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(229), head & "社会保険労務士記載欄/電話番号/市外局番", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(230)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(230), head & "社会保険労務士記載欄/電話番号/市内局番", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(231)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(231), head & "社会保険労務士記載欄/電話番号/加入者番号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(232)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(232), head & "社会保険労務士記載欄/付記欄", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(233)) <> "" Then
            ' Cells 233 to 251 are the employer's separation-reason choices. Each one is written
            ' on its own as received, and nothing here checks how many of them are filled in.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(233), head & "離職理由/事業主記入欄/選択1_1", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(234)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(234), head & "離職理由/事業主記入欄/選択1_2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Checkpoint in the middle of the separation-reason choices, before cell 235.
        GSLogOut("★2-5 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(235)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(235), head & "離職理由/事業主記入欄/選択2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(236)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(236), head & "離職理由/事業主記入欄/選択3_1", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(237)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(237), head & "離職理由/事業主記入欄/選択3_2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(238)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(238), head & "離職理由/事業主記入欄/選択3_3", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(239)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(239), head & "離職理由/事業主記入欄/選択3_4", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(240)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(240), head & "離職理由/事業主記入欄/選択4_1", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(241)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(241), head & "離職理由/事業主記入欄/選択4_2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(242)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(242), head & "離職理由/事業主記入欄/選択4_3_1", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(243)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(243), head & "離職理由/事業主記入欄/選択4_3_2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(244)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(244), head & "離職理由/事業主記入欄/選択5_1_1", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(245)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(245), head & "離職理由/事業主記入欄/選択5_1_2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(246)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(246), head & "離職理由/事業主記入欄/選択5_1_3", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(247)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(247), head & "離職理由/事業主記入欄/選択5_1_4", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(248)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(248), head & "離職理由/事業主記入欄/選択5_1_5", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(249)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(249), head & "離職理由/事業主記入欄/選択5_1_6", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(250)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(250), head & "離職理由/事業主記入欄/選択5_2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(251)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(251), head & "離職理由/事業主記入欄/選択6", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Checkpoint before the retirement-age details in cells 252 to 255 and the
        ' dispatched-worker choice in cell 256.
        GSLogOut("★2-6 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(252)) <> "" Then
            ' The retirement-age group stores the age, whether continued employment was wanted,
            ' the reason, and a free-text reason, each from its own cell.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(252), head & "離職理由/定年/定年_年齢", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(253)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(253), head & "離職理由/定年/継続雇用希望の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(254)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(254), head & "離職理由/定年/継続雇用希望者_離職理由", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(255)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(255), head & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(256)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(256), head & "離職理由/契約期間満了/派遣労働者の選択", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Checkpoint before the contract-expiry details, cells 257 to 270.
        GSLogOut("★2-7 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(257)) <> "" Then
            ' Cells 257 to 263 and 264 to 270 form two blocks of seven. They are not parallel: the
            ' second block has no 雇止め通知 entry and ends with the 派遣就業指示 choice instead, so the same
            ' position in each block does not map to the same field.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(257), head & "離職理由/契約期間満了/常用労働者_1回の契約期間", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(258)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(258), head & "離職理由/契約期間満了/常用労働者_通算契約期間", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(259)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(259), head & "離職理由/契約期間満了/常用労働者_契約更新回数", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(260)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(260), head & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(261)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(261), head & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(262)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(262), head & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(263)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(263), head & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(264)) <> "" Then
            ' This is the start of the second contract-expiry block, cells 264 to 270.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(264), head & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(265)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(265), head & "離職理由/契約期間満了/常用労働者以外_通算契約期間", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(266)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(266), head & "離職理由/契約期間満了/常用労働者以外_契約更新回数", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(267)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(267), head & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(268)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(268), head & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(269)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(269), head & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(270)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(270), head & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Checkpoint before the remaining reason texts and the separated person's own judgement,
        ' cells 271 to 278.
        GSLogOut("★2-8 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(271)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(271), head & "離職理由/希望退職又は退職勧奨_その他_具体的理由", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(272)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(272), head & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(273)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(273), head & "離職理由/職場における事情/事業所移転により通勤困難_所在地", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(274)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(274), head & "離職理由/職場における事情/その他_具体的理由", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(275)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(275), head & "離職理由/その他_具体的理由", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(276)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(276), head & "具体的事情記載欄_事業主用", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(277)) <> "" Then
            ' Cells 277 and 278 record whether the separated person objects to the stated reason
            ' and the related signature field. They are the last first-sheet cells.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(277), head & "離職者本人の判断/離職理由に異議の有無", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(278)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(278), head & "離職者本人の判断/署名欄", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Prefix for the continuation sheet. The 続紙_ text is joined directly onto the first path
        ' element, giving, for example, "A-250046-004_2/続紙_被保険者番号/被保険者番号4桁".
        Const head2 As String = "A-250046-004_2/続紙_"

        ' Checkpoints are lettered A to L after each continuation identity cell, so the log can
        ' narrow a nonzero sum down to a single cell among 279 to 290.
        GSLogOut("★2-9 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(279)) <> "" Then
            ' The continuation sheet reads its own copy of the identity fields from cells 279 to
            ' 293. Nothing copies first-sheet values across, so an empty cell here leaves the
            ' template's value at that node even when the matching first-sheet cell is filled.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(279), head2 & "被保険者番号/被保険者番号4桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-A [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(280)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(280), head2 & "被保険者番号/被保険者番号6桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-B [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(281)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(281), head2 & "被保険者番号/被保険者番号CD", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-C [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(282)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(282), head2 & "事業所番号/事業所番号4桁", objXMLDataRoot)
            ' Office number parts for the continuation sheet come from cells 282 to 284, mirroring
            ' cells 6 to 8.
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-D [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(283)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(283), head2 & "事業所番号/事業所番号6桁", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-E [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(284)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(284), head2 & "事業所番号/事業所番号CD", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-F [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(285)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(285), head2 & "離職者氏名_フリガナ", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-G [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(286)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(286), head2 & "離職者氏名", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-H [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(287)) <> "" Then
            ' Separation date parts for the continuation sheet come from cells 287 to 290,
            ' mirroring cells 11 to 14.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(287), head2 & "離職年月日/年号", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-I [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(288)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(288), head2 & "離職年月日/年", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-J [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(289)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(289), head2 & "離職年月日/月", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-K [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(290)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(290), head2 & "離職年月日/日", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        GSLogOut("★2-9-L [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(291)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(291), head2 & "事業主/住所", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        ' Checkpoint after the continuation employer address in cell 291. Cells 292 and 293 hold
        ' the two name lines.
        GSLogOut("★2-10 [" & intRecCnt.ToString & "]")

        If VB.Trim(strFileLineData.strFileCellData(292)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(292), head2 & "事業主/氏名_上段", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(293)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(293), head2 & "事業主/氏名_下段", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        ' Same fifteen-cell row layout as the first loop, shifted to start at 294. Row intCnt uses
        ' cells 294 + 15 × intCnt to 308 + 15 × intCnt. For intCnt = 11 that is cells 459 to 473,
        ' so the fixed fields resume at 474. Rows are again numbered 1 to 12, but under the
        ' continuation path.
        For intCnt = 0 To 11
            If VB.Trim(strFileLineData.strFileCellData(294 + (intCnt * 15))) <> "" Then
                ' The row number passed here restarts at 1, so continuation rows are addressed
                ' independently of the first sheet's rows.
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(294 + (intCnt * 15)), head2 & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(295 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(295 + (intCnt * 15)), head2 & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(296 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(296 + (intCnt * 15)), head2 & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(297 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(297 + (intCnt * 15)), head2 & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(298 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(298 + (intCnt * 15)), head2 & "賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(299 + (intCnt * 15))) <> "" Then
                ' As in the first loop, the day-count, amount and remarks fields pass the group as
                ' the path and the field name as the child.
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(299 + (intCnt * 15)), head2 & "賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(300 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(300 + (intCnt * 15)), head2 & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(301 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(301 + (intCnt * 15)), head2 & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(302 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(302 + (intCnt * 15)), head2 & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(303 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(303 + (intCnt * 15)), head2 & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(304 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(304 + (intCnt * 15)), head2 & "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(305 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(305 + (intCnt * 15)), head2 & "賃金支払状況等2", intCnt + 1, "賃金額A", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(306 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(306 + (intCnt * 15)), head2 & "賃金支払状況等2", intCnt + 1, "賃金額B", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(307 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(307 + (intCnt * 15)), head2 & "賃金支払状況等2", intCnt + 1, "賃金額計", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
            If VB.Trim(strFileLineData.strFileCellData(308 + (intCnt * 15))) <> "" Then
                intReturn = XMLItemAcc2(2, strFileLineData.strFileCellData(308 + (intCnt * 15)), head2 & "賃金支払状況等2", intCnt + 1, "備考", objXMLDataRoot)
                intRecCnt = intRecCnt + intReturn
            End If
        Next intCnt

        ' Checkpoint before the continuation sheet's wage notes in cell 474 and attorney note in
        ' cell 475.
        GSLogOut("★2-11 [" & intRecCnt.ToString & "]")
        If VB.Trim(strFileLineData.strFileCellData(474)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(474), head2 & "賃金に関する特記事項", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(475)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(475), head2 & "社会保険労務士記載欄/付記欄", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Same sheet prefix as head2 but without the 続紙_ part. The three flag nodes therefore sit
        ' directly under that sheet element.
        Const head3 As String = "A-250046-004_2/"

        GSLogOut("★2-12 [" & intRecCnt.ToString & "]")
        ' Cells 476 to 478 are the last cells read. strFileCellData must hold an element at index
        ' 478, or this read throws before the save is reached.
        If VB.Trim(strFileLineData.strFileCellData(476)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(476), head3 & "check_flg", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(477)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(477), head3 & "check_flg2", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If
        If VB.Trim(strFileLineData.strFileCellData(478)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(478), head3 & "check_flg3", objXMLDataRoot)
            intRecCnt = intRecCnt + intReturn
        End If

        ' Final checkpoint. The logged value is the sum that the following test examines.
        GSLogOut("★2-13 [" & intRecCnt.ToString & "]")
        ' Any nonzero sum of write results counts as a failure, whichever field produced it. The
        ' function logs -40 and returns -1 without calling XMLSave.
        If intRecCnt <> 0 Then
            ErrLogMake(-40, intSinseiNum, "")
            objXMLDataRoot = Nothing
            objXML = Nothing
            Exit Function
        End If
        ' Saves the filled document over the working copy at strAtesaki, never over the template.
        intReturn = XMLSave(strAtesaki, objXML)
        If intReturn <> 0 Then
            ' Error code -46 marks a save failure. No folder placement is attempted after it.
            ErrLogMake(-46, intSinseiNum, "")
            objXMLDataRoot = Nothing
            objXML = Nothing
            Exit Function
        End If

        'ファイルのリネーム
        '一括ファイル名の取得
        Dim strExportFileName As String
        ' The exported name is taken from the working-copy path, not the template path.
        strExportFileName = GetFileName(strAtesaki)
        ' The set counter is treated as zero-based, so it is shifted by one. For example,
        ' intSinSetNum = 0 passes set number 1.
        intReturn = AppointSetFolder(strAtesaki, (intSinSetNum + 1), strExportFileName)
        If intReturn <> 0 Then
            ' Error code -41 marks a failure to place the file for the set. strSinseiUnit is left
            ' unchanged on this path.
            ErrLogMake(-41, intSinseiNum, "")
            objXMLDataRoot = Nothing
            objXML = Nothing
            Exit Function
        End If
        ' Records whatever strExportFileName holds after AppointSetFolder returns. The name always
        ' goes into slot 0, whatever the set number.
        strSinseiUnit.strTempFileName(0) = strExportFileName
        ' The + operator is applied before &, so for intSinSetNum = 0 the number 1 is computed
        ' first and the message starts with "1 セット目".
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Releases both references on the success path and then sets the result to 0, the only
        ' assignment in the function that reports success.
        objXMLDataRoot = Nothing
        objXML = Nothing
        SetXML20449_2 = 0
    End Function

End Module
