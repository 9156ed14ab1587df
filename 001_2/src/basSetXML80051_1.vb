' Fills one application XML from one parsed input line. A template named by FileID is copied to a
' working file and loaded under its DataRoot element through XMLLoad. Each needed cell of
' strFileLineData is then trimmed and written to a fixed element path by SetXMLItemWrite, while
' two cell pairs first pass through MyNoEnDec.MyNoDec. The summed write results are checked once;
' on success the document is saved to the working file, AppointSetFolder places it for the current
' set, and the resulting name goes into strSinseiUnit. Each of the four checked failures logs its
' own ErrLogMake code and returns -1.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML80051_1
    ''' <summary>
    ''' Used to build both the template path and the working copy path, which differ only by the _01
    ''' suffix.
    ''' </summary>
    Private Const FileID As String = "495008680051800510"
    ''' <summary>
    ''' Reads cells 3 through 102 of strFileLineData. The set counter is passed on one greater than
    ''' received. strSinseiUnit is only written on full success, so callers should test for a 0
    ''' result before using it.
    ''' </summary>
    Public Function SetXML80051_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim objDom As New DOMDocument60
        Dim objRoot As IXMLDOMNode
        Dim rtn As Short
        Dim intRtn As Short
        Dim WriteLen As Object
        Dim MyNo As String
        Dim strDataRoot As String
        Dim strNewFilePath As String
        Dim strNewFileName As String
        Dim strOldFilePath As String
        Dim strOldFileName As String

        Dim strKeyID As String

        ' The result is set to -1 before any work, so every Exit Function below returns -1 without
        ' setting it again; only the last statement changes it to 0.
        objRoot = Nothing
        intRtn = -1
        SetXML80051_1 = intRtn
        rtn = 0
        ' Prefixed to every element path below. For example, with the path 被保険者番号/被保険者番号4桁 the
        ' full path is A-250077-001_1/被保険者番号/被保険者番号4桁, relative to objRoot.
        strDataRoot = "A-250077-001_1/"

        strOldFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        ' The data is written into the _01 copy, so the template file itself is only read here. It
        ' stays unchanged for the next line processed.
        FileCopy(strOldFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        strOldFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' XMLLoad fills both objDom and objRoot. objRoot must point at DataRoot before any
        ' SetXMLItemWrite call, because every write resolves its path from it. A nonzero result
        ' stops here with code -42.
        rtn = XMLLoad(strOldFilePath, "DataRoot", objDom, objRoot)
        If rtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '個人番号を設定
        If Trim(strFileLineData.strFileCellData(94)) <> "" Or Trim(strFileLineData.strFileCellData(95)) <> "" Then
            ' The test uses Or, so if either cell is non-blank, both cells are passed, untrimmed,
            ' to MyNoDec and the two results are joined in order, 94 then 95. If both are blank,
            ' the element is not written at all.
            MyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(94)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(95))
            rtn = rtn + SetXMLItemWrite(MyNo, strDataRoot & "介護休業被保険者の個人番号", objRoot)
        End If

        ' Each write adds its result into rtn instead of stopping. One failing path therefore
        ' doesn't skip the rest, and per-path results are lost: if one write returns -1 and the
        ' others 0, rtn ends at -1 with no record of which path failed.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strDataRoot & "被保険者番号/被保険者番号4桁", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strDataRoot & "被保険者番号/被保険者番号6桁", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strDataRoot & "被保険者番号/被保険者番号CD", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strDataRoot & "資格取得年月日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strDataRoot & "資格取得年月日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strDataRoot & "資格取得年月日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strDataRoot & "資格取得年月日/日", objRoot)
        ' Cell indexes do not follow element order. Cells 99 and 100 are written here between the
        ' 9 and 10 groups, so when adding or moving a column, match it by the index rather than by
        ' its position in this list.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strDataRoot & "被保険者氏名", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strDataRoot & "被保険者氏名フリガナ", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strDataRoot & "事業所番号/事業所番号4桁", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strDataRoot & "事業所番号/事業所番号6桁", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strDataRoot & "事業所番号/事業所番号CD", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strDataRoot & "被保険者の姓", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strDataRoot & "被保険者の名", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strDataRoot & "介護休業開始日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strDataRoot & "介護休業開始日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strDataRoot & "介護休業開始日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strDataRoot & "介護休業開始日/日", objRoot)

        '個人番号を設定
        If Trim(strFileLineData.strFileCellData(96)) <> "" Or Trim(strFileLineData.strFileCellData(97)) <> "" Then
            ' Same rule as the first pair: either of cells 96 or 97 being non-blank causes both to
            ' be decoded and joined into one value.
            MyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(96)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(97))
            rtn = rtn + SetXMLItemWrite(MyNo, strDataRoot & "介護対象家族の個人番号", objRoot)
        End If

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strDataRoot & "介護対象家族の姓_カタカナ", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strDataRoot & "介護対象家族の名_カタカナ", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strDataRoot & "介護対象家族の性別", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strDataRoot & "介護対象家族の続柄", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strDataRoot & "介護対象家族の姓_漢字", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strDataRoot & "介護対象家族の名_漢字", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strDataRoot & "介護対象家族の生年月日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strDataRoot & "介護対象家族の生年月日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strDataRoot & "介護対象家族の生年月日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strDataRoot & "介護対象家族の生年月日/日", objRoot)
        ' Three blocks of eight cells each (29–36, 37–44, 45–52) follow one pattern: era, year,
        ' month and day of the first day, then month and day of the last day, day count and wage
        ' amount. The last day has no era or year element.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strDataRoot & "支給対象期間その1/支給対象期間その1_初日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strDataRoot & "支給対象期間その1/支給対象期間その1_初日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strDataRoot & "支給対象期間その1/支給対象期間その1_初日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strDataRoot & "支給対象期間その1/支給対象期間その1_初日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strDataRoot & "支給対象期間その1/支給対象期間その1_末日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strDataRoot & "支給対象期間その1/支給対象期間その1_末日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strDataRoot & "全日休業日数1", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strDataRoot & "支払われた賃金額1", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strDataRoot & "支給対象期間その2/支給対象期間その2_初日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strDataRoot & "支給対象期間その2/支給対象期間その2_初日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strDataRoot & "支給対象期間その2/支給対象期間その2_初日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strDataRoot & "支給対象期間その2/支給対象期間その2_初日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strDataRoot & "支給対象期間その2/支給対象期間その2_末日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strDataRoot & "支給対象期間その2/支給対象期間その2_末日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strDataRoot & "全日休業日数2", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strDataRoot & "支払われた賃金額2", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strDataRoot & "支給対象期間その3/支給対象期間その3_初日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strDataRoot & "支給対象期間その3/支給対象期間その3_初日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strDataRoot & "支給対象期間その3/支給対象期間その3_初日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strDataRoot & "支給対象期間その3/支給対象期間その3_初日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strDataRoot & "支給対象期間その3/支給対象期間その3_末日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strDataRoot & "支給対象期間その3/支給対象期間その3_末日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strDataRoot & "全日休業日数3", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strDataRoot & "支払われた賃金額3", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strDataRoot & "介護休業終了日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strDataRoot & "介護休業終了日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strDataRoot & "介護休業終了日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strDataRoot & "介護休業終了日/日", objRoot)
        ' Cell 93 is written here, between cells 56 and 57, to keep the element order of the form.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strDataRoot & "終了事由", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strDataRoot & "証明年月日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strDataRoot & "証明年月日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strDataRoot & "証明年月日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strDataRoot & "証明年月日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strDataRoot & "事業所名_電話番号/市外局番", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strDataRoot & "事業所名_電話番号/市内局番", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strDataRoot & "事業所名_電話番号/加入者番号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strDataRoot & "事業所名_所在地", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strDataRoot & "事業主名", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strDataRoot & "申請年月日/年号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strDataRoot & "申請年月日/年", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strDataRoot & "申請年月日/月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strDataRoot & "申請年月日/日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strDataRoot & "あて先", objRoot)
        ' Cell 98 is written here, out of numeric order, ahead of cells 71 and 72.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strDataRoot & "申請者住所", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strDataRoot & "申請者氏名_フリガナ", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strDataRoot & "申請者氏名", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strDataRoot & "払渡希望金融機関/金融機関フリガナ", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strDataRoot & "払渡希望金融機関/金融機関名", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strDataRoot & "払渡希望金融機関/本店支店区分", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strDataRoot & "払渡希望金融機関/金融機関コード", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strDataRoot & "払渡希望金融機関/店舗コード", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strDataRoot & "払渡希望金融機関/預金通帳の口座番号", objRoot)
        ' Cells 91 and 92 fill a separate nested group under the same financial-institution
        ' section as cells 73–78.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strDataRoot & "払渡希望金融機関/ゆうちょ銀行/記号番号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strDataRoot & "払渡希望金融機関/ゆうちょ銀行/口座番号", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strDataRoot & "備考欄/賃金締切日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strDataRoot & "備考欄/賃金支払日_当翌月", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strDataRoot & "備考欄/賃金支払日", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strDataRoot & "備考欄/通勤手当の有無", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strDataRoot & "備考欄/通勤手当の期間", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strDataRoot & "備考欄/通勤手当の期間_その他", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strDataRoot & "備考欄/備考", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strDataRoot & "社会保険労務士記載欄/作成年月日_提出代行者", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strDataRoot & "社会保険労務士記載欄/氏名", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strDataRoot & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strDataRoot & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strDataRoot & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)
        ' Cells 101 and 102 are the highest indexes read, so the input line must hold at least 103
        ' cells.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strDataRoot & "公文書XML返戻希望の有無", objRoot)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strDataRoot & "申請者用自由入力欄", objRoot)

        ' A single check covers every write above. Any nonzero sum logs -40 and returns before
        ' saving, so the working copy keeps only what the template held.
        If rtn <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Exit Function
        End If

        'XML書き込み
        rtn = XMLSave(strOldFilePath, objDom)
        ' XMLSave writes to the working copy path, not the template. A failure logs -46 and leaves
        ' no placed file.
        If rtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Exit Function
        End If
        ' strOldFileName is reused. It held the template's full path earlier and now holds only
        ' the working file's name, taken from its path.
        strOldFileName = GetFileName(strOldFilePath)
        'ファイル作成先パスを設定
        rtn = AppointSetFolder(strOldFilePath, intSinSetNum + 1, strOldFileName)
        ' AppointSetFolder receives the saved file, the one-based set number and the name. A
        ' nonzero result is logged as -41, the folder-creation error.
        If rtn <> 0 Then
            'フォルダ作成失敗のエラーメッセージ
            Call ErrLogMake(-41, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' The name stored is whatever strOldFileName holds after AppointSetFolder returns.
        strSinseiUnit.strSinseiFileName = strOldFileName
        ' The log uses the same one-based number as the folder call; for example, an intSinSetNum
        ' of 0 logs 1 セット目.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        objRoot = Nothing
        objDom = Nothing

        ' This line is reached only after load, every write, save and placement have succeeded.
        SetXML80051_1 = 0

    End Function
End Module
