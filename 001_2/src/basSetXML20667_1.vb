' Builds one application XML file for a care-leave wage certificate from one input row. The
' bundled template under the XML folder is copied to a working file. The copy is loaded, and the
' row's cells are written into element paths under one fixed prefix. The result is saved, then
' placed into the folder for the current set. Each failure point logs its own code and returns -1;
' only a full pass records the file name in the caller's unit and returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds a single public routine, with no shared state between calls other than the working XML
''' file on disk.
''' </summary>
Module basSetXML20667_1
    '***********************************************************************************
    '機能      : 介護休業開始時賃金証明書
    '返り値    : 0         ファイル出力
    '        : -1        ファイル出力エラー
    '機能説明  :
    '
    '引数      : 　なし
    '
    '備考      :
    '
    '履歴      : 2019/12/25 ADD
    Private Const FileID As String = "495000020667030322"

    ''' <summary>
    ''' strFileLineData supplies the cell values and is only read here. intSinSetNum is the
    ''' zero-based set number; the folder step and the log message both add 1 to it. strSinseiUnit
    ''' receives the generated file name, but only when every step succeeds. Returns 0 on success
    ''' and -1 on any failure.
    ''' </summary>
    Public Function SetXML20667_1(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        ' Running total of the SetXMLItemWrite return values, starting from the Short default of
        ' 0; the code treats any nonzero total at the end as a field-setting failure.
        Dim ret As Short
        ' The document is created empty here; XMLLoad fills it from the working copy, and the same
        ' instance is later passed to XMLSave.
        Dim domDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objRoot As MSXML2.IXMLDOMNode = Nothing
        Dim intRC As Short
        ' Path of the untouched template; edits are made only to the copy, so the template is
        ' never saved over.
        Dim strOrijinalFullPath As String                           'オリジナルファイルパス
        Dim strTempFullPath As String                               'テンポラリファイルパス
        Dim strFileName As String                                   'テンポラリファイル名

        ' Holds the joined pair of cells for whichever personal-number field is currently being
        ' written; it is reused for both the insured person and the family member.
        Dim strMynumber As String
        ' Prefix prepended to every element path below, so each path is relative to the DataRoot
        ' node that XMLLoad returns.
        Dim strMynumberPath As String
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        SetXML20667_1 = -1
        'オリジナルファイルコピー
        strOrijinalFullPath = My.Application.Info.DirectoryPath & "\XML\495000020667030322.xml"
        ' The template is copied first so that loading, editing and saving all act on the _01
        ' file, and the template stays unchanged for the next call.
        FileCopy(strOrijinalFullPath, My.Application.Info.DirectoryPath & "\XML\495000020667030322_01.xml")
        ' Must name the same file the copy above produced, because every later step (load, save,
        ' file name and folder placement) uses this path.
        strTempFullPath = My.Application.Info.DirectoryPath & "\XML\495000020667030322_01.xml"

        ' A nonzero result means the working copy could not be loaded as expected, and nothing
        ' else can proceed without objRoot.
        intRC = XMLLoad(strTempFullPath, "DataRoot", domDoc, objRoot)
        If intRC Then
            ' Code -42 marks a load failure; the return value stays -1 from the assignment at the
            ' top.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        ' For example, this prefix joined with 被保険者番号/被保険者番号4桁 gives
        ' A-250077-001_1/被保険者番号/被保険者番号4桁 as the target path.
        strMynumberPath = "A-250077-001_1/"

        '個人番号
        If Not (Trim(strFileLineData.strFileCellData(94)) = vbNullString) Or _
           Not (Trim(strFileLineData.strFileCellData(95)) = vbNullString) Then
            ' The number is split across cells 94 and 95; each half goes through MyNoDec and the
            ' results are joined in that order. The field is written when either trimmed cell is
            ' nonblank, so one blank half still yields a value.
            strMynumber = MyNoDec(strFileLineData.strFileCellData(94)) & MyNoDec(strFileLineData.strFileCellData(95))
            ' When both halves are blank this element is not written at all. Most other fields are
            ' written unconditionally, even with an empty trimmed value.
            ret = ret + SetXMLItemWrite(strMynumber, strMynumberPath & "介護休業被保険者の個人番号", objRoot)
        End If

        '被保険者番号（4桁)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strMynumberPath & "被保険者番号/被保険者番号4桁", objRoot)
        '被保険者番号（6桁)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strMynumberPath & "被保険者番号/被保険者番号6桁", objRoot)
        '被保険者番号（CD)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strMynumberPath & "被保険者番号/被保険者番号CD", objRoot)

        '資格取得年月日（年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strMynumberPath & "資格取得年月日/年号", objRoot)
        '資格取得年月日（年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strMynumberPath & "資格取得年月日/年", objRoot)
        '資格取得年月日（月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strMynumberPath & "資格取得年月日/月", objRoot)
        '資格取得年月日（日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strMynumberPath & "資格取得年月日/日", objRoot)

        '事業所番号（4桁)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strMynumberPath & "事業所番号/事業所番号4桁", objRoot)
        '事業所番号(6桁)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strMynumberPath & "事業所番号/事業所番号6桁", objRoot)
        '事業所番号（CD)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strMynumberPath & "事業所番号/事業所番号CD", objRoot)

        '被保険者の姓
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strMynumberPath & "被保険者の姓", objRoot)
        '被保険者の名
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strMynumberPath & "被保険者の名", objRoot)

        '介護休業開始日（年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strMynumberPath & "介護休業開始日/年号", objRoot)
        '介護休業開始日（年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strMynumberPath & "介護休業開始日/年", objRoot)
        '介護休業開始日（月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strMynumberPath & "介護休業開始日/月", objRoot)
        '介護休業開始日（日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strMynumberPath & "介護休業開始日/日", objRoot)

        '個人番号
        If Not (Trim(strFileLineData.strFileCellData(96)) = vbNullString) Or _
           Not (Trim(strFileLineData.strFileCellData(97)) = vbNullString) Then
            ' Same two-cell rule as the insured person's number, here with cells 96 and 97 for the
            ' family member being cared for.
            strMynumber = MyNoDec(strFileLineData.strFileCellData(96)) & MyNoDec(strFileLineData.strFileCellData(97))
            ' Skipped entirely when cells 96 and 97 are both blank, so the template's content for
            ' this element is left as loaded.
            ret = ret + SetXMLItemWrite(strMynumber, strMynumberPath & "介護対象家族の個人番号", objRoot)
        End If

        '介護対象家族の姓_カタカナ
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strMynumberPath & "介護対象家族の姓_カタカナ", objRoot)
        '介護対象家族の名_カタカナ
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strMynumberPath & "介護対象家族の名_カタカナ", objRoot)

        '介護対象家族の性別
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strMynumberPath & "介護対象家族の性別", objRoot)
        '介護対象家族の続柄
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strMynumberPath & "介護対象家族の続柄", objRoot)
        '介護対象家族の姓_漢字
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strMynumberPath & "介護対象家族の姓_漢字", objRoot)
        '介護対象家族の名_漢字
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strMynumberPath & "介護対象家族の名_漢字", objRoot)

        '介護対象家族の生年月日（年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strMynumberPath & "介護対象家族の生年月日/年号", objRoot)
        '介護対象家族の生年月日（年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strMynumberPath & "介護対象家族の生年月日/年", objRoot)
        '介護対象家族の生年月日（月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strMynumberPath & "介護対象家族の生年月日/月", objRoot)
        '介護対象家族の生年月日（日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strMynumberPath & "介護対象家族の生年月日/日", objRoot)

        '支給対象期間その1(初日年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strMynumberPath & "支給対象期間その1/支給対象期間その1_初日/年号", objRoot)
        '支給対象期間その1(初日年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strMynumberPath & "支給対象期間その1/支給対象期間その1_初日/年", objRoot)
        '支給対象期間その1(初日月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strMynumberPath & "支給対象期間その1/支給対象期間その1_初日/月", objRoot)
        '支給対象期間その1(初日日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strMynumberPath & "支給対象期間その1/支給対象期間その1_初日/日", objRoot)
        '支給対象期間その1(末日月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strMynumberPath & "支給対象期間その1/支給対象期間その1_末日/月", objRoot)
        '支給対象期間その1(末日日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strMynumberPath & "支給対象期間その1/支給対象期間その1_末日/日", objRoot)

        '全日休業日数１
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strMynumberPath & "全日休業日数1", objRoot)
        '支払われた賃金額１
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strMynumberPath & "支払われた賃金額1", objRoot)


        '支給対象期間その2(初日年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strMynumberPath & "支給対象期間その2/支給対象期間その2_初日/年号", objRoot)
        '支給対象期間その2(初日年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strMynumberPath & "支給対象期間その2/支給対象期間その2_初日/年", objRoot)
        '支給対象期間その2(初日月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strMynumberPath & "支給対象期間その2/支給対象期間その2_初日/月", objRoot)
        '支給対象期間その2(初日日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strMynumberPath & "支給対象期間その2/支給対象期間その2_初日/日", objRoot)
        '支給対象期間その2(末日月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strMynumberPath & "支給対象期間その2/支給対象期間その2_末日/月", objRoot)
        '支給対象期間その2(末日日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strMynumberPath & "支給対象期間その2/支給対象期間その2_末日/日", objRoot)

        '全日休業日数2
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strMynumberPath & "全日休業日数2", objRoot)
        '支払われた賃金額２
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strMynumberPath & "支払われた賃金額2", objRoot)

        '----2023年4月追加
        '支給対象期間その3(初日年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strMynumberPath & "支給対象期間その3/支給対象期間その3_初日/年号", objRoot)
        '支給対象期間その3(初日年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strMynumberPath & "支給対象期間その3/支給対象期間その3_初日/年", objRoot)
        '支給対象期間その3(初日月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strMynumberPath & "支給対象期間その3/支給対象期間その3_初日/月", objRoot)
        '支給対象期間その3(初日日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strMynumberPath & "支給対象期間その3/支給対象期間その3_初日/日", objRoot)
        '支給対象期間その3(末日月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strMynumberPath & "支給対象期間その3/支給対象期間その3_末日/月", objRoot)
        '支給対象期間その3(末日日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strMynumberPath & "支給対象期間その3/支給対象期間その3_末日/日", objRoot)

        '全日休業日数3
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strMynumberPath & "全日休業日数3", objRoot)
        '支払われた賃金額３
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strMynumberPath & "支払われた賃金額3", objRoot)


        '介護休業終了日（年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strMynumberPath & "介護休業終了日/年号", objRoot)
        '介護休業終了日（年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strMynumberPath & "介護休業終了日/年", objRoot)
        '介護休業終了日（月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strMynumberPath & "介護休業終了日/月", objRoot)
        '介護休業終了日（日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strMynumberPath & "介護休業終了日/日", objRoot)

        '終了事由
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strMynumberPath & "終了事由", objRoot)

        '証明年月日（年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strMynumberPath & "証明年月日/年号", objRoot)
        '証明年月日（年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strMynumberPath & "証明年月日/年", objRoot)
        '証明年月日（月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strMynumberPath & "証明年月日/月", objRoot)
        '証明年月日（日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strMynumberPath & "証明年月日/日", objRoot)

        '事業所名_電話番号（市外局番)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strMynumberPath & "事業所名_電話番号/市外局番", objRoot)
        '事業所名_電話番号(市内局番)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strMynumberPath & "事業所名_電話番号/市内局番", objRoot)
        '事業所名_電話番号（加入者番号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strMynumberPath & "事業所名_電話番号/加入者番号", objRoot)
        '事業所名_所在地
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strMynumberPath & "事業所名_所在地", objRoot)

        '事業主名
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strMynumberPath & "事業主名", objRoot)


        '申請年月日（年号)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strMynumberPath & "申請年月日/年号", objRoot)
        '申請年月日（年)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strMynumberPath & "申請年月日/年", objRoot)
        '申請年月日（月)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strMynumberPath & "申請年月日/月", objRoot)
        '申請年月日（日)
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strMynumberPath & "申請年月日/日", objRoot)

        'あて先
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strMynumberPath & "あて先", objRoot)

        '申請者住所
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strMynumberPath & "申請者住所", objRoot)

        '申請者氏名_フリガナ
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strMynumberPath & "申請者氏名_フリガナ", objRoot)
        '申請者氏名
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strMynumberPath & "申請者氏名", objRoot)


        '払渡希望金融機関/金融機関フリガナ
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strMynumberPath & "払渡希望金融機関/金融機関フリガナ", objRoot)
        '払渡希望金融機関/金融機関名
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strMynumberPath & "払渡希望金融機関/金融機関名", objRoot)
        '払渡希望金融機関/本店支店区分
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strMynumberPath & "払渡希望金融機関/本店支店区分", objRoot)
        '払渡希望金融機関/金融機関コード
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strMynumberPath & "払渡希望金融機関/金融機関コード", objRoot)
        '払渡希望金融機関/店舗コード
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strMynumberPath & "払渡希望金融機関/店舗コード", objRoot)
        '払渡希望金融機関/預金通帳の口座番号
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strMynumberPath & "払渡希望金融機関/預金通帳の口座番号", objRoot)

        '払渡希望金融機関/ゆうちょ銀行/記号番号
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strMynumberPath & "払渡希望金融機関/ゆうちょ銀行/記号番号", objRoot)

        '払渡希望金融機関/ゆうちょ銀行/口座番号
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strMynumberPath & "払渡希望金融機関/ゆうちょ銀行/口座番号", objRoot)

        '備考欄/賃金締切日
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strMynumberPath & "備考欄/賃金締切日", objRoot)

        '備考欄/賃金支払日_当翌月
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strMynumberPath & "備考欄/賃金支払日_当翌月", objRoot)

        '備考欄/賃金支払日
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strMynumberPath & "備考欄/賃金支払日", objRoot)

        '備考欄/通勤手当の有無
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strMynumberPath & "備考欄/通勤手当の有無", objRoot)

        '備考欄/通勤手当の期間
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strMynumberPath & "備考欄/通勤手当の期間", objRoot)

        '備考欄/通勤手当の期間_その他
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strMynumberPath & "備考欄/通勤手当の期間_その他", objRoot)

        '備考欄/備考
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strMynumberPath & "備考欄/備考", objRoot)

        '社会保険労務士記載欄/作成年月日_提出代行者
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strMynumberPath & "社会保険労務士記載欄/作成年月日_提出代行者", objRoot)

        '社会保険労務士記載欄/氏名
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strMynumberPath & "社会保険労務士記載欄/氏名", objRoot)

        '社会保険労務士記載欄/電話番号/市外局番
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strMynumberPath & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
        '社会保険労務士記載欄/電話番号/市内局番
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strMynumberPath & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
        '社会保険労務士記載欄/電話番号/加入者番号
        ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strMynumberPath & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)


        '項目設定エラーチェック
        If (ret <> 0) Then
            ' Code -40 reports that at least one field write contributed a nonzero result. Nothing
            ' is saved, so the working file on disk keeps only the template content.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Both references are dropped on every exit after a successful load, so the document
            ' is not held once this routine returns.
            objRoot = Nothing
            domDoc = Nothing
            Exit Function

        End If

        'XML保存
        intRC = basXMLAccess.XMLSave(strTempFullPath, domDoc)
        ' A nonzero result from XMLSave means the edited document was not written back to the
        ' working copy.
        If intRC Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objRoot = Nothing
            domDoc = Nothing
            Exit Function
        End If

        'データをセット
        strFileName = basIkkatuRun.GetFileName(strTempFullPath)
        ' The set number is passed one-based. For example, intSinSetNum 0 places the file into set
        ' 1, matching the set number shown in the log line below. Code -41 is logged if placement
        ' fails.
        intRC = basIkkatuRun.AppointSetFolder(strTempFullPath, intSinSetNum + 1, strFileName)
        If intRC Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objRoot = Nothing
            domDoc = Nothing
            Exit Function
        End If

        ' Recorded only after placement succeeds, so a caller never sees a file name for a set
        ' whose file was not placed.
        strSinseiUnit.strSinseiFileName = strFileName

        ' The completion message uses the same one-based set number as the folder step.
        basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'XMLオブジェクトの解放
        objRoot = Nothing
        domDoc = Nothing
        ' The only path that returns 0; every earlier Exit Function leaves the initial -1 in
        ' place.
        SetXML20667_1 = 0

    End Function

End Module
