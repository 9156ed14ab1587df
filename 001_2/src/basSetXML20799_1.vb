' Builds one filled-in application XML from a single input record by copying a fixed template,
' writing the record's cells into the copy and moving the result into a per-set folder.
' SetXML20799_1 runs these steps in a fixed order: copy, load at the DataRoot node, write every
' field, check the summed write codes, save, then move. Each failure logs its own code and returns
' -1, and only a complete run returns 0. The record arrives in strFileLineData and the set index
' in intSinSetNum, and the name of the produced file goes back to the caller through
' strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20799_1

    Private Const FileID As String = "495000020799030550"    'ファイルID

    '********************************************************************************
    '*  処理概要　:支給申請書(企業主)を作成する関数(変換)
    '*
    '********************************************************************************
    Public Function SetXML20799_1(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                            ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' Holds the status from XMLLoad, XMLSave and AppointSetFolder in turn, and each step tests
        ' it against 0 before the next step may run.
        Dim vntErrCode As Short
        Dim xmldom As DOMDocument60
        Dim xmlEle As IXMLDOMNode
        ' Despite its name, this is a Short running total of every SetXMLItemWrite result, not a
        ' string. The check before saving looks only at whether this total is 0, so it relies on
        ' each successful write returning 0.
        Dim strWork As Short
        Dim strFile As String
        Dim strFileName As String
        Dim strFilePath As String
        Dim strKojin As String
        Dim strTabName As String

        ' A fresh DOM is created on every call, so nothing from an earlier record carries over.
        ' xmlEle starts as Nothing and is expected to be filled by XMLLoad, because every later
        ' write goes through it.
        xmldom = New DOMDocument60
        xmlEle = Nothing

        ' The return value is set to -1 first so that every Exit Function below reports failure.
        ' Only the final statement changes it to 0.
        SetXML20799_1 = -1

        strWork = 0

        ' Path of the template in the application's XML folder. It is used only as the copy source
        ' and is never loaded or written.
        strFile = My.Application.Info.DirectoryPath & _
                  "\XML\" & _
                  "495000020799030550" & _
                  ".xml"

        ' All writes and the save go to this _01 copy, so the template stays unchanged for later
        ' calls. FileCopy raises an exception instead of returning a code, and nothing here
        ' catches it, so a failed copy leaves the function by exception rather than with -1.
        FileCopy( _
         strFile, _
         My.Application.Info.DirectoryPath & "\XML\" & _
                    "495000020799030550_01" & _
                    ".xml")

        ' This must be the same path as the copy target above. If the two literals drift apart,
        ' the load would open a different file from the one just copied.
        strFilePath = My.Application.Info.DirectoryPath & _
                      "\XML\" & _
                      "495000020799030550_01" & _
                      ".xml"

        'XMLファイルの読込

        vntErrCode = XMLLoad(strFilePath, _
                            "DataRoot", _
                            xmldom, _
                            xmlEle)

        ' Nothing may be written unless the load returned 0, because the writes depend on xmlEle
        ' being set to the DataRoot node. A failed load logs -42 and returns -1.
        If Not vntErrCode = 0 Then
            'XMLファイルの読込に失敗しました
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' This prefix is joined in front of every element path. For example, "A-250077-001_1/" &
        ' "被保険者番号/被保険者番号4桁" gives "A-250077-001_1/被保険者番号/被保険者番号4桁", with the trailing slash
        ' separating the prefix from the rest of the path.
        strTabName = "A-250077-001_1/"

        '介護休業被保険者の個人番号
        If Trim(strFileLineData.strFileCellData(94)) <> "" Or _
           Trim(strFileLineData.strFileCellData(95)) <> "" Then

            ' The number is written only when at least one of cells 94 and 95 is non-blank after
            ' trimming. Each cell goes through MyNoEnDec.MyNoDec and the results are joined in the
            ' order 94 then 95, so if only 95 is filled the value is the result for blank 94
            ' followed by the result for 95. Unlike the other fields, the raw cells are passed
            ' without Trim.
            strKojin = ""
            strKojin = strKojin & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(94))
            strKojin = strKojin & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(95))
            ' The write result is added to strWork like every other field, so a failure here also
            ' prevents the save.
            strWork = strWork + SetXMLItemWrite(strKojin, strTabName & "介護休業被保険者の個人番号", xmlEle)

        End If

        ' Cell indexes do not follow the element order. Cells 99–100, 93, 98 and 91–92 sit between
        ' runs of sequential indexes, so any change must be matched by cell index and element
        ' path, not by position in this list.
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTabName & "被保険者番号/被保険者番号4桁", xmlEle) '被保険者番号4桁
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTabName & "被保険者番号/被保険者番号6桁", xmlEle) '被保険者番号6桁
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTabName & "被保険者番号/被保険者番号CD", xmlEle) '被保険者番号チェックデジット
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTabName & "資格取得年月日/年号", xmlEle) '資格取得年月日／元号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTabName & "資格取得年月日/年", xmlEle) '資格取得年月日／年
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTabName & "資格取得年月日/月", xmlEle) '資格取得年月日／月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTabName & "資格取得年月日/日", xmlEle) '資格取得年月日／日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strTabName & "被保険者氏名", xmlEle) '被保険者氏名
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strTabName & "被保険者氏名フリガナ", xmlEle) '被保険者氏名フリガナ
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTabName & "事業所番号/事業所番号4桁", xmlEle) '事業所番号4桁
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTabName & "事業所番号/事業所番号6桁", xmlEle) '事業所番号6桁
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTabName & "事業所番号/事業所番号CD", xmlEle) '事業所番号チェックデジット
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTabName & "被保険者の姓", xmlEle) '被保険者の姓
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTabName & "被保険者の名", xmlEle) '被保険者の名
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTabName & "介護休業開始日/年号", xmlEle) '介護休業開始日／元号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTabName & "介護休業開始日/年", xmlEle) '介護休業開始日／年
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTabName & "介護休業開始日/月", xmlEle) '介護休業開始日／月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTabName & "介護休業開始日/日", xmlEle) '介護休業開始日／日

        '介護対象家族の個人番号
        If Trim(strFileLineData.strFileCellData(96)) <> "" Or _
           Trim(strFileLineData.strFileCellData(97)) <> "" Then

            ' This follows the same pattern as the insured person's number, using cells 96 and 97.
            ' When both cells are blank, the element is not written at all and keeps whatever the
            ' template holds.
            strKojin = ""
            strKojin = strKojin & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(96))
            strKojin = strKojin & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(97))
            strWork = strWork + SetXMLItemWrite(strKojin, strTabName & "介護対象家族の個人番号", xmlEle)

        End If

        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTabName & "介護対象家族の姓_カタカナ", xmlEle) '介護対象家族氏名（姓_カタカナ）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTabName & "介護対象家族の名_カタカナ", xmlEle) '介護対象家族氏名（名_カタカナ）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTabName & "介護対象家族の性別", xmlEle) '介護対象家族の性別
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTabName & "介護対象家族の続柄", xmlEle) '介護対象家族の続柄
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTabName & "介護対象家族の姓_漢字", xmlEle) '介護対象家族氏名（姓_漢字）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTabName & "介護対象家族の名_漢字", xmlEle) '介護対象家族氏名（名_漢字）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTabName & "介護対象家族の生年月日/年号", xmlEle) '介護対象家族の生年月日（元号）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTabName & "介護対象家族の生年月日/年", xmlEle) '介護対象家族の生年月日（年）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTabName & "介護対象家族の生年月日/月", xmlEle) '介護対象家族の生年月日（月）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strTabName & "介護対象家族の生年月日/日", xmlEle) '介護対象家族の生年月日（日）
        ' Each date is split into separate era, year, month and day cells. The last day of each
        ' benefit period has only month and day cells (33–34, 41–42 and 49–50), so it has no era
        ' or year elements of its own.
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTabName & "支給対象期間その1/支給対象期間その1_初日/年号", xmlEle) '支給対象期間その1(初日）元号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTabName & "支給対象期間その1/支給対象期間その1_初日/年", xmlEle) '支給対象期間その1(初日）年
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTabName & "支給対象期間その1/支給対象期間その1_初日/月", xmlEle) '支給対象期間その1(初日）月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTabName & "支給対象期間その1/支給対象期間その1_初日/日", xmlEle) '支給対象期間その1(初日）日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTabName & "支給対象期間その1/支給対象期間その1_末日/月", xmlEle) '支給対象期間その1(末日）月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTabName & "支給対象期間その1/支給対象期間その1_末日/日", xmlEle) '支給対象期間その1(末日）日
        ' Each period's day count and wage amount are written as the trimmed cell text, with no
        ' numeric check or conversion here.
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTabName & "全日休業日数1", xmlEle) '支給対象期間その1内の全日休業日数
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTabName & "支払われた賃金額1", xmlEle) '支給対象期間その1に支払われた賃金額
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTabName & "支給対象期間その2/支給対象期間その2_初日/年号", xmlEle) '支給対象期間その2(初日）元号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTabName & "支給対象期間その2/支給対象期間その2_初日/年", xmlEle) '支給対象期間その2(初日）年
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTabName & "支給対象期間その2/支給対象期間その2_初日/月", xmlEle) '支給対象期間その2(初日）月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTabName & "支給対象期間その2/支給対象期間その2_初日/日", xmlEle) '支給対象期間その2(初日）日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTabName & "支給対象期間その2/支給対象期間その2_末日/月", xmlEle) '支給対象期間その2(末日）月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTabName & "支給対象期間その2/支給対象期間その2_末日/日", xmlEle) '支給対象期間その2(末日）日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTabName & "全日休業日数2", xmlEle) '支給対象期間その2内の全日休業日数
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTabName & "支払われた賃金額2", xmlEle) '支給対象期間その2に支払われた賃金額
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTabName & "支給対象期間その3/支給対象期間その3_初日/年号", xmlEle) '支給対象期間その3(初日）元号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTabName & "支給対象期間その3/支給対象期間その3_初日/年", xmlEle) '支給対象期間その3(初日）年
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTabName & "支給対象期間その3/支給対象期間その3_初日/月", xmlEle) '支給対象期間その3(初日）月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTabName & "支給対象期間その3/支給対象期間その3_初日/日", xmlEle) '支給対象期間その3(初日）日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strTabName & "支給対象期間その3/支給対象期間その3_末日/月", xmlEle) '支給対象期間その3(末日）月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strTabName & "支給対象期間その3/支給対象期間その3_末日/日", xmlEle) '支給対象期間その3(末日）日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTabName & "全日休業日数3", xmlEle) '支給対象期間その3内の全日休業日数
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTabName & "支払われた賃金額3", xmlEle) '支給対象期間その3に支払われた賃金額
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTabName & "介護休業終了日/年号", xmlEle) '介護休業終了日（元号）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTabName & "介護休業終了日/年", xmlEle) '介護休業終了日（年）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strTabName & "介護休業終了日/月", xmlEle) '介護休業終了日（月）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strTabName & "介護休業終了日/日", xmlEle) '介護休業終了日（日）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strTabName & "終了事由", xmlEle) '終了事由
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTabName & "証明年月日/年号", xmlEle) '証明年月日（元号）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTabName & "証明年月日/年", xmlEle) '証明年月日（年）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strTabName & "証明年月日/月", xmlEle) '証明年月日（月）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strTabName & "証明年月日/日", xmlEle) '証明年月日（日）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strTabName & "事業所名_電話番号/市外局番", xmlEle) '事業所記入欄_電話番号（市外局番）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTabName & "事業所名_電話番号/市内局番", xmlEle) '事業所記入欄_電話番号（市内局番）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTabName & "事業所名_電話番号/加入者番号", xmlEle) '事業所記入欄_電話番号（加入者番号）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTabName & "事業所名_所在地", xmlEle) '所在地
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTabName & "事業主名", xmlEle) '事業主氏名
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTabName & "申請年月日/年号", xmlEle) '申請年月日（元号）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTabName & "申請年月日/年", xmlEle) '申請年月日（年）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strTabName & "申請年月日/月", xmlEle) '申請年月日（月）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strTabName & "申請年月日/日", xmlEle) '申請年月日（日）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strTabName & "あて先", xmlEle) 'あて先
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strTabName & "申請者住所", xmlEle) '住所
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strTabName & "申請者氏名_フリガナ", xmlEle) '展転申請者氏名フリガナ
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strTabName & "申請者氏名", xmlEle) '展転申請者氏名
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strTabName & "払渡希望金融機関/金融機関フリガナ", xmlEle) '金融機関フリガナ
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strTabName & "払渡希望金融機関/金融機関名", xmlEle) '金融機関名
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strTabName & "払渡希望金融機関/本店支店区分", xmlEle) '本店支店区分
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strTabName & "払渡希望金融機関/金融機関コード", xmlEle) '金融機関コード
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strTabName & "払渡希望金融機関/店舗コード", xmlEle) '店舗コード
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strTabName & "払渡希望金融機関/預金通帳の口座番号", xmlEle) '口座番号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strTabName & "払渡希望金融機関/ゆうちょ銀行/記号番号", xmlEle) 'ゆうちょ、記号番号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strTabName & "払渡希望金融機関/ゆうちょ銀行/口座番号", xmlEle) 'ゆうちょ、口座番号
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strTabName & "備考欄/賃金締切日", xmlEle) '賃金締切日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strTabName & "備考欄/賃金支払日_当翌月", xmlEle) '賃金支払月
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strTabName & "備考欄/賃金支払日", xmlEle) '賃金支払日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strTabName & "備考欄/通勤手当の有無", xmlEle) '通勤手当の有無
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strTabName & "備考欄/通勤手当の期間", xmlEle) '通勤手当の期間
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strTabName & "備考欄/通勤手当の期間_その他", xmlEle) '通勤手当の期間＿その他
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strTabName & "備考欄/備考", xmlEle) '備考
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strTabName & "社会保険労務士記載欄/作成年月日_提出代行者", xmlEle) '作成年月日
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strTabName & "社会保険労務士記載欄/氏名", xmlEle) '社労士Ａ－氏名
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strTabName & "社会保険労務士記載欄/電話番号/市外局番", xmlEle) '社会保険労務士記載欄_電話番号（市外局番）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strTabName & "社会保険労務士記載欄/電話番号/市内局番", xmlEle) '社会保険労務士記載欄_電話番号（市内局番）
        strWork = strWork + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strTabName & "社会保険労務士記載欄/電話番号/加入者番号", xmlEle) '社会保険労務士記載欄_電話番号（加入者番号）

        ' Any nonzero total stops the run before saving and logs -40. The DOM edits are discarded,
        ' but the _01 copy stays on disk with the template contents.
        If Not strWork = 0 Then
            'XMLへの書込に失敗しました
            ErrLogMake(-40, intSinseiNum, "")

            ' Both references are cleared before leaving on this path. The same clearing is
            ' repeated on the later failure paths and at the normal exit.
            xmlEle = Nothing
            xmldom = Nothing

            Exit Function
        End If

        ' XMLSave writes the DOM back to the _01 path it was loaded from, so the filled file
        ' replaces the bare copy. A failed save logs -46.
        vntErrCode = XMLSave(strFilePath, xmldom)

        If Not vntErrCode = 0 Then

            'XMLファイルの保存に失敗しました
            ErrLogMake(-46, intSinseiNum, "")

            xmlEle = Nothing
            xmldom = Nothing

            Exit Function

        End If

        'ファイルの移動

        strFileName = GetFileName(strFilePath)

        ' The file name is taken from strFilePath before the move and is used both for
        ' AppointSetFolder and for the caller's unit. The argument intSinSetNum + 1 is the same
        ' number shown in the completion log, so index 0 gives 1 and "1 セット目". The sum is an
        ' Integer in VB, so CShort narrows it back to Short. A failed move logs -41.
        vntErrCode = AppointSetFolder(strFilePath, CShort(intSinSetNum + 1), strFileName)

        If Not vntErrCode = 0 Then

            'ディレクトリ移動に失敗しました
            ErrLogMake(-41, intSinseiNum, "")

            xmlEle = Nothing
            xmldom = Nothing

            Exit Function

        End If

        ' The name is stored only after the move has succeeded, so on any failure the caller's
        ' strSinseiUnit keeps whatever name it held before.
        strSinseiUnit.strSinseiFileName = strFileName      'ファイル名再設定

        ' This completion message is written only when the copy, load, writes, save and move have
        ' all succeeded.
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        '関数抜け段取り
        xmlEle = Nothing
        xmldom = Nothing

        ' This is the only place that returns 0. Every earlier exit leaves the -1 set at the
        ' start.
        SetXML20799_1 = 0

    End Function

End Module
