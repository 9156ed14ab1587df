Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MSXML2

''' <summary>
''' Builds one filled-in copy of the form's XML template for a single input row, using FileID both
''' to find the template and to name the work file.
''' </summary>
Module basSetXML20857

    'ファイルＩＤ
    Private Const FileID As String = "495000020857030684"

    ''' <summary>
    ''' Returns 0 only when the form was written, saved and moved. Every failure path logs an error
    ''' and returns -1. intSinSetNum is zero-based, and both the output folder and the log use
    ''' intSinSetNum + 1. strSinseiUnit is changed only on success.
    ''' </summary>
    Public Function SetXML20857(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, _
                                 ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' Starts at 0 and collects the result of every field write, so any write that returns
        ' nonzero leaves a nonzero total and fails the whole form at the single check after the
        ' last write.
        Dim intRetCD As Short                           '書込み結果の合計
        Dim intRet As Short                             'リターンコード
        Dim xmlNode As MSXML2.IXMLDOMNode               'XMLノードオブジェクト
        Dim strFileName As String                       '出力ファイル名
        Dim strExcelSheet As String                     'エクセルシート名
        Dim strTmpFileName As String                    '戻り値のワークファイル名
        ' An MSXML 6.0 DOM that XMLLoad fills from the work file and XMLSave later writes back to
        ' the same path.
        Dim xmlDom As MSXML2.DOMDocument60              'XMLDOMドキュメントオブジェクト

        'XMLオブジェクト作成
        xmlDom = New MSXML2.DOMDocument60
        ' Starts empty and is passed to XMLLoad, which supplies the DataRoot node that every later
        ' SetXMLItemWrite call resolves its relative path against.
        xmlNode = Nothing

        '戻り値初期化
        SetXML20857 = -1
        ' The return value is set to -1 just above and becomes 0 only at the end, so every early
        ' Exit Function below reports failure without setting it again.
        intRetCD = 0

        'ワーク用エクセルファイル作成
        '出力ファイル名
        strExcelSheet = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Every call copies the template to the same work file, FileID & "_01.xml", and edits only
        ' that copy, so the template stays unchanged. Because the work path is shared, two calls
        ' must not overlap.
        FileCopy(strExcelSheet, My.Application.Info.DirectoryPath & "\XML\" & FileID & _
                                "_01.xml")
        ' Must match the FileCopy target exactly, because the load, the save and the final move
        ' all act on this path rather than on the template.
        strTmpFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'エクセルファイルオープン 
        intRet = XMLLoad(strTmpFileName, "DataRoot", xmlDom, xmlNode)
        ' On a failed load the function returns -1 with error -42, and the work copy stays on disk
        ' as copied.
        If intRet <> 0 Then
            '失敗の場合
            Call ErrLogMake(-42, intSinseiNum, "") 'XMLファイルロードに失敗しました。
            ' Leaves with the -1 set at the start.
            Exit Function
        End If
        ' Every item path starts with this form section prefix and is taken relative to the
        ' DataRoot node from XMLLoad.
        Dim tmpName1 As String = "A-250075-008_1/"
        ' Each write result is added into intRetCD and checked once after the last field. One bad
        ' field does not stop the others from being attempted, but the form fails if the sum is
        ' not 0.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), tmpName1 & "氏名", xmlNode)
        ' The insured person's number comes from cells 4, 5 and 6 and is written as three parts: a
        ' 4-digit block, a 6-digit block and a check digit.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), tmpName1 & "被保険者番号/被保険者番号4桁", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), tmpName1 & "被保険者番号/被保険者番号6桁", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), tmpName1 & "被保険者番号/被保険者番号CD", xmlNode)
        ' Each full date is written as four leaves (era, year, month, day) from four consecutive
        ' cells. The qualification date uses cells 7 to 10.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), tmpName1 & "資格取得年月日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), tmpName1 & "資格取得年月日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), tmpName1 & "資格取得年月日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), tmpName1 & "資格取得年月日/日", xmlNode)
        ' The childcare leave start date uses cells 11 to 14, in the same era, year, month, day
        ' order.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), tmpName1 & "育児休業開始年月日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), tmpName1 & "育児休業開始年月日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), tmpName1 & "育児休業開始年月日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), tmpName1 & "育児休業開始年月日/日", xmlNode)
        ' The office number uses cells 15 to 17 and is split like the insured number, into
        ' 4-digit, 6-digit and check digit parts.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), tmpName1 & "事業所番号/事業所番号4桁", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), tmpName1 & "事業所番号/事業所番号6桁", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), tmpName1 & "事業所番号/事業所番号CD", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), tmpName1 & "管轄区分", xmlNode)
        ' The birth date uses cells 19 to 22, which ends the run of cells taken in order from cell
        ' 3.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), tmpName1 & "出産年月日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), tmpName1 & "出産年月日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), tmpName1 & "出産年月日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), tmpName1 & "出産年月日/日", xmlNode)
        ' The cell indexes do not follow the order of the writes. The insured person's name and
        ' reading come from cells 99 and 100, not from cell 3. Change an index only together with
        ' the input row layout.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), tmpName1 & "被保険者氏名", xmlNode)
        ' Cell 100 holds the reading of the name written from cell 99 on the line above.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), tmpName1 & "被保険者氏名フリガナ", xmlNode)
        ' Each of the three periods takes eight consecutive cells: four for the start date, two
        ' for the end date, then days worked, then wage. Period n starts at cell 23 + 8 × (n − 1).
        ' For period 1 that is cells 23 to 30, with the start date in 23 to 26, the end date in 27
        ' and 28, days in 29 and wage in 30.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), tmpName1 & "支給単位期間1/支給単位期間1_初日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), tmpName1 & "支給単位期間1/支給単位期間1_初日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), tmpName1 & "支給単位期間1/支給単位期間1_初日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), tmpName1 & "支給単位期間1/支給単位期間1_初日/日", xmlNode)
        ' The end date of each period carries only month and day. No era or year is written for
        ' it.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), tmpName1 & "支給単位期間1/支給単位期間1_末日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), tmpName1 & "支給単位期間1/支給単位期間1_末日/日", xmlNode)
        ' Cell 29 is period 1's days worked. Its wage is in cell 30, two writes below, because the
        ' hours write from cell 91 sits between them.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), tmpName1 & "就業日数1", xmlNode)
        ' Work hours for the three periods come from cells 91, 92 and 93, not from the cells next
        ' to each period's days and wages.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), tmpName1 & "就業時間1", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), tmpName1 & "支払われた賃金額1", xmlNode)
        ' Period 2 follows the eight-cell layout at cells 31 to 38, with its hours taken from cell
        ' 92.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), tmpName1 & "支給単位期間2/支給単位期間2_初日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), tmpName1 & "支給単位期間2/支給単位期間2_初日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), tmpName1 & "支給単位期間2/支給単位期間2_初日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), tmpName1 & "支給単位期間2/支給単位期間2_初日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), tmpName1 & "支給単位期間2/支給単位期間2_末日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), tmpName1 & "支給単位期間2/支給単位期間2_末日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), tmpName1 & "就業日数2", xmlNode)
        ' Period 2's work hours use cell 92, sitting between its days in cell 37 and its wage in
        ' cell 38.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), tmpName1 & "就業時間2", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), tmpName1 & "支払われた賃金額2", xmlNode)
        ' The third period sits under 最終支給単位期間, while its leaf names keep the 支給単位期間3_ prefix.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), tmpName1 & "最終支給単位期間/支給単位期間3_初日/年号", xmlNode)
        ' Period 3 uses cells 39 to 46. By the eight-cell layout, 23 + 8 × 2 = 39 is its
        ' start-date era and 46 is its wage.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), tmpName1 & "最終支給単位期間/支給単位期間3_初日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), tmpName1 & "最終支給単位期間/支給単位期間3_初日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), tmpName1 & "最終支給単位期間/支給単位期間3_初日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), tmpName1 & "最終支給単位期間/支給単位期間3_末日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), tmpName1 & "最終支給単位期間/支給単位期間3_末日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), tmpName1 & "就業日数3", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), tmpName1 & "就業時間3", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), tmpName1 & "支払われた賃金額3", xmlNode)
        ' The return-to-work date uses cells 47 to 50.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), tmpName1 & "職場復帰年月日_申請/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), tmpName1 & "職場復帰年月日_申請/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), tmpName1 & "職場復帰年月日_申請/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), tmpName1 & "職場復帰年月日_申請/日", xmlNode)
        ' The extension reason in cell 51 is followed by the extension period. Its start date uses
        ' cells 52 to 55, and its end date uses only month and day, in cells 56 and 57.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), tmpName1 & "支給対象期間延長事由_期間/事由", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), tmpName1 & "支給対象期間延長事由_期間/延長期間_初日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), tmpName1 & "支給対象期間延長事由_期間/延長期間_初日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), tmpName1 & "支給対象期間延長事由_期間/延長期間_初日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), tmpName1 & "支給対象期間延長事由_期間/延長期間_初日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), tmpName1 & "支給対象期間延長事由_期間/延長期間_末日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), tmpName1 & "支給対象期間延長事由_期間/延長期間_末日/日", xmlNode)
        ' Cell 58 is the spouse's childcare leave field. The spouse's insured number follows in
        ' cells 59 to 61, split in the same three parts as the applicant's number.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), tmpName1 & "配偶者育休取得", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), tmpName1 & "配偶者の被保険者番号/被保険者番号4桁", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), tmpName1 & "配偶者の被保険者番号/被保険者番号6桁", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), tmpName1 & "配偶者の被保険者番号/被保険者番号CD", xmlNode)

        ' The two wage notes use cells 77 and 78. They are written here, ahead of the employer
        ' block at cells 62 to 70, so in this part the cell numbers are not in write order.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), tmpName1 & "その他賃金に関する特記事項1", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), tmpName1 & "その他賃金に関する特記事項2", xmlNode)

        ' The employer certification block uses cells 62 to 70: a four-part date, the office name
        ' and address, a phone number split into area code, local exchange and subscriber number,
        ' and the employer's name.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), tmpName1 & "事業主証明欄/事業主証明年月日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), tmpName1 & "事業主証明欄/事業主証明年月日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), tmpName1 & "事業主証明欄/事業主証明年月日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), tmpName1 & "事業主証明欄/事業主証明年月日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), tmpName1 & "事業主証明欄/事業所名_所在地", xmlNode)
        ' The office phone is written as three separate leaves from cells 67, 68 and 69. A value
        ' kept in one piece must be split across these cells in the input row.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), tmpName1 & "事業主証明欄/事業所_電話番号/市外局番", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), tmpName1 & "事業主証明欄/事業所_電話番号/市内局番", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), tmpName1 & "事業主証明欄/事業所_電話番号/加入者番号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), tmpName1 & "事業主証明欄/事業主氏名", xmlNode)

        ' The application block uses cells 71 to 76: a four-part date, then the addressee and the
        ' applicant's name.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), tmpName1 & "申請欄/申請年月日/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), tmpName1 & "申請欄/申請年月日/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), tmpName1 & "申請欄/申請年月日/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), tmpName1 & "申請欄/申請年月日/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), tmpName1 & "申請欄/あて先", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), tmpName1 & "申請欄/申請者氏名", xmlNode)

        ' The labour and social security attorney block uses cells 79 to 83. Its creation-date
        ' field is a single leaf, not split into era, year, month and day like the other dates.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), tmpName1 & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), tmpName1 & "社会保険労務士記載欄/社会保険労務士_氏名", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), tmpName1 & "社会保険労務士記載欄/電話番号/市外局番", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), tmpName1 & "社会保険労務士記載欄/電話番号/市内局番", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), tmpName1 & "社会保険労務士記載欄/電話番号/加入者番号", xmlNode)

        ' The remarks block mixes cell ranges: wage closing date, payment day and commuting
        ' allowance use cells 84 to 89. The employment-period fields use cells 94 to 98, and the
        ' free remarks use cell 90, written last in this block.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), tmpName1 & "備考欄/賃金締切日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), tmpName1 & "備考欄/賃金支払日_当翌月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), tmpName1 & "備考欄/賃金支払日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), tmpName1 & "備考欄/通勤手当の有無", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), tmpName1 & "備考欄/通勤手当の期間", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), tmpName1 & "備考欄/通勤手当の期間_その他", xmlNode)
        ' The employment-period end date, from cells 95 to 98, uses the usual era, year, month,
        ' day split.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), tmpName1 & "備考欄/雇用期間/雇用期間の定め", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), tmpName1 & "備考欄/雇用期間/雇用期間_終了/年号", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), tmpName1 & "備考欄/雇用期間/雇用期間_終了/年", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), tmpName1 & "備考欄/雇用期間/雇用期間_終了/月", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), tmpName1 & "備考欄/雇用期間/雇用期間_終了/日", xmlNode)
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), tmpName1 & "備考欄/備考", xmlNode)

        'Add_2015/5/27_START
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), tmpName1 & "公文書XML返戻希望の有無", xmlNode)
        ' Cell 102 is the highest index read here, so the row's cell array must hold indexes 0 to
        ' 102 or the indexing fails before any result is returned.
        intRetCD = intRetCD + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), tmpName1 & "申請者用自由入力欄", xmlNode)
        'Add_2015/5/27_END


        If intRetCD <> 0 Then
            '失敗の場合
            Call ErrLogMake(-40, intSinseiNum, "") 'XMLファイル書込みに失敗しました。
            ' Drops the DOM references before returning -1. Nothing has been saved, so the work
            ' file on disk is still the unmodified template copy.
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If


        'エクセルファイルのセーブ
        intRet = XMLSave(strTmpFileName, xmlDom)
        ' Writes the filled DOM back over the work file. The move below takes that file from disk,
        ' not the in-memory DOM, so the save must come first.
        If intRet <> 0 Then
            '失敗の場合
            Call ErrLogMake(-46, intSinseiNum, "") 'XMLファイルセーブに失敗しました
            ' On a failed save the references are released and -1 is returned. The work file is
            ' not moved, and the application unit is left unchanged.
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        'ファイル名取得
        strFileName = GetFileName(strTmpFileName)

        '出力先ファイル移動
        intRet = AppointSetFolder(strTmpFileName, intSinSetNum + 1, strFileName)
        ' Moves the saved work file into the output folder for the one-based set number, under the
        ' name GetFileName took from the work path. For example, intSinSetNum 0 goes to set 1.
        If intRet <> 0 Then
            '失敗の場合
            Call ErrLogMake(-41, intSinseiNum, "") 'ファイルコピーに失敗しました
            ' A failed move returns -1 before strSinseiUnit is touched, so a caller sees a file
            ' name in the unit only for forms that reached their output folder.
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        '申請書ファイル名セット
        strSinseiUnit.strSinseiFileName = strFileName

        ' The message uses the one-based set number. For example, intSinSetNum 2 logs "3 セット目".
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Releases both DOM references on the success path as well, before the return value is
        ' changed from -1 to 0.
        xmlNode = Nothing
        xmlDom = Nothing

        '終了
        SetXML20857 = 0

    End Function

End Module
