' Fills one XML application form from a single spreadsheet row and files the result in the output
' folder for that set. A template XML named by FileID is copied to a working file with an "_01"
' suffix. That copy is loaded, and one cell value is written into each element path under the
' form's root element. The copy is saved only if every write reported success, and is then copied
' to the set's folder. The saved file name is passed back through strSinseiUnit, and the function
' returns 0 on success or -1 after logging a stage-specific error code.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' Holds a single public entry point; all state is local to the call except intSinseiNum, which is
''' read only to tag error log entries.
''' </summary>
Module basSetXML80049_1

    ''' <summary>
    ''' Names both the template XML and its working copy, so both paths are built from it. For
    ''' example, &lt;application folder&gt;\XML\&lt;FileID&gt;.xml is copied to &lt;application
    ''' folder&gt;\XML\&lt;FileID&gt;_01.xml.
    ''' </summary>
    Private Const FileID As String = "495008680049800490"

    ' --------------------------------------------------------------------------------
    '   機能      : 手当-育児休業ail情報送信票1のXMLファイルをセットする関数
    '   返り値    : 0       : 正常
    '               0以外   : エラー
    '   機能説明  : 
    '   その他    : なし
    ' 
    '   引数１    : ISTRFILELINEDATA, strFileLineData   I    T_FILEDATA    xls明細行情報
    '   引数２    : intSinSetNum            I    Integer      セット数
    '   引数３    : strSinseiUnit           I/O  ikkatuSinFileUnit    申請書毎情報
    '
    ' --------------------------------------------------------------------------------
    ' 機能      : XMLファイルをセットする関数
    '
    ' 返り値    : 0       : 正常
    '             0以外   : エラー
    '
    ' ============================================================================================
    Public Function SetXML80049_1(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' The document is created here, and later steps reach it through the root node returned by
        ' XMLLoad. XMLSave then writes this same object, so edits made through objRootNode must
        ' belong to this document.
        Dim objXMLDoc As New MSXML2.DOMDocument60             'XMLDOMﾄﾞｷｭﾒﾝﾄ
        ' Set by XMLLoad and used as the base node for every relative item path below.
        Dim objRootNode As MSXML2.IXMLDOMNode        'XMLDOMﾉｰﾄﾞ
        ' Reused for the return code of each helper call (load, save, folder copy); each value is
        ' checked before the next stage begins.
        Dim intRtn As Short          'ﾘﾀｰﾝｺｰﾄﾞ
        ' Holds the combined personal-number value built from two cells.
        Dim strKojin As String
        ' Sum of the return values of every SetXMLItemWrite call. Only the total is checked, once,
        ' after all items have been attempted.
        Dim Err_Renamed As Short
        Dim strBuf As String
        Dim strSetPath As String
        Dim strRoot As String
        Dim strCopySetXMLFileName As String

        'xlsxファイルのコピー処理
        'XMLフォルダにコピー
        strBuf = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template itself is never edited. All changes go to the "_01" copy, so the template
        ' stays the same for the next row or set.
        FileCopy(strBuf, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        'XMLファイルのロード
        strSetPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' Loads the working copy and expects an element named "DataRoot" to anchor the item paths.
        ' If this step fails, nothing has been written and no output file is produced.
        intRtn = XMLLoad(strSetPath, "DataRoot", objXMLDoc, objRootNode)
        If intRtn <> 0 Then
            ' Code -42 marks a load failure. The log entry is tied to intSinseiNum, not to the set
            ' number passed in.
            Call ErrLogMake(-42, intSinseiNum, "")
            ' Every failure path returns -1, and the specific cause is recorded only in the error
            ' log.
            SetXML80049_1 = -1
            Exit Function
        End If

        ' Must start at zero, because each item write below adds its return value to this total.
        Err_Renamed = 0

        ' Every item path below is relative to objRootNode and starts with this element. For
        ' example, the first write targets "A-250075-007_1/被保険者番号/被保険者番号4桁" with the trimmed value
        ' of cell 3. Cells 3 to 101 mostly map in form order, but working hours use cells 102 to
        ' 104, the Japan Post Bank fields use 105 and 106, the personal number uses 107 and 108,
        ' the insured person's name uses 109 and 110, and the last two items use 111 and 112.
        strRoot = "A-250075-007_1/"

        '被保険者番号
        '被保険者番号4桁
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strRoot & "被保険者番号/被保険者番号4桁", objRootNode)
        '被保険者番号6桁
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strRoot & "被保険者番号/被保険者番号6桁", objRootNode)
        '被保険者番号CD
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strRoot & "被保険者番号/被保険者番号CD", objRootNode)

        '資格取得年月日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strRoot & "資格取得年月日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strRoot & "資格取得年月日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strRoot & "資格取得年月日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strRoot & "資格取得年月日/日", objRootNode)

        '被保険者氏名
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), strRoot & "被保険者氏名", objRootNode)
        '被保険者氏名フリガナ
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), strRoot & "被保険者氏名フリガナ", objRootNode)

        '事業所番号
        '事業所番号4桁
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strRoot & "事業所番号/事業所番号4桁", objRootNode)
        '事業所番号6桁
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strRoot & "事業所番号/事業所番号6桁", objRootNode)
        '事業所番号CD
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strRoot & "事業所番号/事業所番号CD", objRootNode)

        '育児休業開始年月日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strRoot & "育児休業開始年月日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strRoot & "育児休業開始年月日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strRoot & "育児休業開始年月日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strRoot & "育児休業開始年月日/日", objRootNode)

        '出産年月日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strRoot & "出産年月日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strRoot & "出産年月日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strRoot & "出産年月日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strRoot & "出産年月日/日", objRootNode)

        '個人番号
        If Trim(strFileLineData.strFileCellData(107)) <> "" Or Trim(strFileLineData.strFileCellData(108)) <> "" Then
            ' Runs only when at least one of cells 107 and 108 is non-blank after trimming; when
            ' both are blank, the 個人番号 element is not written at all. Both cells go through
            ' MyNoDec untrimmed, and their results are joined in order, cell 107 first. If only
            ' cell 108 holds a value, MyNoDec's result for cell 107 still forms the front of the
            ' string.
            strKojin = MyNoDec(strFileLineData.strFileCellData(107)) & MyNoDec(strFileLineData.strFileCellData(108))
            ' Unlike the other items, this value is not trimmed here. It is written exactly as
            ' MyNoDec returned it.
            Err_Renamed += SetXMLItemWrite(strKojin, strRoot & "個人番号", objRootNode)
        End If

        '被保険者の住所_郵便番号
        '配達局番号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strRoot & "被保険者の住所_郵便番号/配達局番号", objRootNode)
        '町域番号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strRoot & "被保険者の住所_郵便番号/町域番号", objRootNode)

        '被保険者の住所_漢字
        '市区郡及び町村名
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strRoot & "被保険者の住所_漢字_市区郡及び町村名", objRootNode)
        '丁目_番地
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strRoot & "被保険者の住所_漢字_丁目_番地", objRootNode)
        'アパート_マンション名等
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strRoot & "被保険者の住所_漢字_アパート_マンション名等", objRootNode)

        '被保険者の電話番号
        '市外局番
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strRoot & "被保険者の電話番号/市外局番", objRootNode)
        '市内局番
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strRoot & "被保険者の電話番号/市内局番", objRootNode)
        '加入者番号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strRoot & "被保険者の電話番号/加入者番号", objRootNode)

        '支給単位期間1
        '支給単位期間1_初日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strRoot & "支給単位期間1/支給単位期間1_初日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strRoot & "支給単位期間1/支給単位期間1_初日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strRoot & "支給単位期間1/支給単位期間1_初日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strRoot & "支給単位期間1/支給単位期間1_初日/日", objRootNode)

        '支給単位期間1_末日
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strRoot & "支給単位期間1/支給単位期間1_末日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strRoot & "支給単位期間1/支給単位期間1_末日/日", objRootNode)

        '就業日数１
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strRoot & "就業日数1", objRootNode)
        '就業時間１
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strRoot & "就業時間1", objRootNode)

        '支払われた賃金額１
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strRoot & "支払われた賃金額1", objRootNode)

        '支給単位期間2
        '支給単位期間2_初日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strRoot & "支給単位期間2/支給単位期間2_初日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strRoot & "支給単位期間2/支給単位期間2_初日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strRoot & "支給単位期間2/支給単位期間2_初日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strRoot & "支給単位期間2/支給単位期間2_初日/日", objRootNode)

        '支給単位期間2_末日
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strRoot & "支給単位期間2/支給単位期間2_末日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strRoot & "支給単位期間2/支給単位期間2_末日/日", objRootNode)

        '就業日数2
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strRoot & "就業日数2", objRootNode)
        '就業時間２
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strRoot & "就業時間2", objRootNode)

        '支払われた賃金額２
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strRoot & "支払われた賃金額2", objRootNode)

        '最終支給単位期間
        '支給単位期間3_初日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strRoot & "最終支給単位期間/支給単位期間3_初日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strRoot & "最終支給単位期間/支給単位期間3_初日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strRoot & "最終支給単位期間/支給単位期間3_初日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strRoot & "最終支給単位期間/支給単位期間3_初日/日", objRootNode)

        '支給単位期間3_末日
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strRoot & "最終支給単位期間/支給単位期間3_末日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strRoot & "最終支給単位期間/支給単位期間3_末日/日", objRootNode)

        '就業日数3
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strRoot & "就業日数3", objRootNode)
        '就業時間3
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strRoot & "就業時間3", objRootNode)

        '支払われた賃金額3
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strRoot & "支払われた賃金額3", objRootNode)

        '職場復帰年月日_申請
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strRoot & "職場復帰年月日_申請/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strRoot & "職場復帰年月日_申請/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strRoot & "職場復帰年月日_申請/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strRoot & "職場復帰年月日_申請/日", objRootNode)

        '支給対象期間延長事由_期間
        '事由
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strRoot & "支給対象期間延長事由_期間/事由", objRootNode)
        '延長期間_初日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strRoot & "支給対象期間延長事由_期間/延長期間_初日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strRoot & "支給対象期間延長事由_期間/延長期間_初日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strRoot & "支給対象期間延長事由_期間/延長期間_初日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strRoot & "支給対象期間延長事由_期間/延長期間_初日/日", objRootNode)
        '延長期間_末日
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strRoot & "支給対象期間延長事由_期間/延長期間_末日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strRoot & "支給対象期間延長事由_期間/延長期間_末日/日", objRootNode)

        '配偶者育休取得
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strRoot & "配偶者育休取得", objRootNode)

        '配偶者の被保険者番号
        '配偶者の被保険者番号4桁
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strRoot & "配偶者の被保険者番号/配偶者の被保険者番号4桁", objRootNode)
        '配偶者の被保険者番号6桁
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strRoot & "配偶者の被保険者番号/配偶者の被保険者番号6桁", objRootNode)
        '配偶者の被保険者番号CD
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strRoot & "配偶者の被保険者番号/配偶者の被保険者番号CD", objRootNode)

        '事業主証明年月日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strRoot & "事業主証明欄/事業主証明年月日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strRoot & "事業主証明欄/事業主証明年月日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strRoot & "事業主証明欄/事業主証明年月日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strRoot & "事業主証明欄/事業主証明年月日/日", objRootNode)

        '事業主証明欄
        '事業所名_所在地
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strRoot & "事業主証明欄/事業所名_所在地", objRootNode)
        '事業所名_電話番号
        '市外局番
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strRoot & "事業主証明欄/事業所名_電話番号/市外局番", objRootNode)
        '市内局番
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strRoot & "事業主証明欄/事業所名_電話番号/市内局番", objRootNode)
        '加入者番号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strRoot & "事業主証明欄/事業所名_電話番号/加入者番号", objRootNode)
        '事業主氏名
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strRoot & "事業主証明欄/事業主氏名", objRootNode)

        '申請欄
        '申請年月日
        '年号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strRoot & "申請欄/申請年月日/年号", objRootNode)
        '年
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strRoot & "申請欄/申請年月日/年", objRootNode)
        '月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strRoot & "申請欄/申請年月日/月", objRootNode)
        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strRoot & "申請欄/申請年月日/日", objRootNode)

        'あて先
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strRoot & "申請欄/あて先", objRootNode)
        '申請者氏名_フリガナ
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strRoot & "申請欄/申請者氏名_フリガナ", objRootNode)
        '申請者氏名
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strRoot & "申請欄/申請者氏名", objRootNode)

        '払渡希望金融機関
        '金融機関フリガナ
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strRoot & "払渡希望金融機関/金融機関フリガナ", objRootNode)

        '金融機関名
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strRoot & "払渡希望金融機関/金融機関名", objRootNode)

        '本店支店区分
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strRoot & "払渡希望金融機関/本店支店区分", objRootNode)
        '金融機関コード
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strRoot & "払渡希望金融機関/金融機関コード", objRootNode)
        '店舗コード
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strRoot & "払渡希望金融機関/店舗コード", objRootNode)
        '預金通帳の口座番号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strRoot & "払渡希望金融機関/預金通帳の口座番号", objRootNode)
        '記号番号（ゆうちょ銀行）
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strRoot & "払渡希望金融機関/ゆうちょ銀行/記号番号", objRootNode)
        '口座番号（ゆうちょ銀行）
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strRoot & "払渡希望金融機関/ゆうちょ銀行/口座番号", objRootNode)

        '備考欄
        '賃金締切日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strRoot & "備考欄/賃金締切日", objRootNode)
        '賃金支払日
        '当翌月
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strRoot & "備考欄/賃金支払日_当翌月", objRootNode)

        '日
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strRoot & "備考欄/賃金支払日", objRootNode)
        '通勤手当の有無
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strRoot & "備考欄/通勤手当の有無", objRootNode)

        '通勤手当の期間
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strRoot & "備考欄/通勤手当の期間", objRootNode)

        '通勤手当の期間その他
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strRoot & "備考欄/通勤手当の期間_その他", objRootNode)

        '備考
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strRoot & "備考欄/備考", objRootNode)

        '社会保険労務士記載欄
        '作成年月日_提出代行者_事務代理者
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strRoot & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objRootNode)
        '社会保険労務士_氏名
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strRoot & "社会保険労務士記載欄/社会保険労務士_氏名", objRootNode)

        '社会保険労務士　電話番号
        '市外局番
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strRoot & "社会保険労務士記載欄/電話番号/市外局番", objRootNode)
        '市内局番
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strRoot & "社会保険労務士記載欄/電話番号/市内局番", objRootNode)
        '加入者番号
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strRoot & "社会保険労務士記載欄/電話番号/加入者番号", objRootNode)

        '公文書XML返戻希望の有無
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), strRoot & "公文書XML返戻希望の有無", objRootNode)

        '申請者用自由入力欄
        Err_Renamed += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), strRoot & "申請者用自由入力欄", objRootNode)

        'エラー判定
        If Err_Renamed <> 0 Then
            ' Code -40 means at least one item write reported a nonzero result. For example, if
            ' two writes each return 1, the total is 2 and this branch runs. Because of the order
            ' of steps, the working copy on disk is never saved with partial changes and keeps its
            ' template content.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Drops the references to the DOM node and document before leaving, as the other
            ' failure paths after loading do.
            objRootNode = Nothing
            objXMLDoc = Nothing
            ' strSinseiUnit is left unchanged on this path, so the caller receives no file name
            ' for a failed set.
            SetXML80049_1 = -1
            Exit Function
        End If

        'XMLファイルのセーブ(項目が全てセットできたらセーブ)
        intRtn = XMLSave(strSetPath, objXMLDoc)
        ' Saving happens only after all items succeeded. The file is written back to the same
        ' "_01" path it was loaded from.
        If intRtn <> 0 Then
            ' Code -46 marks a save failure. The folder copy and the file-name update are skipped.
            Call ErrLogMake(-46, intSinseiNum, "")
            objRootNode = Nothing
            objXMLDoc = Nothing
            SetXML80049_1 = -1
            Exit Function
        End If

        '保存ファイル名取得
        strCopySetXMLFileName = GetFileName(strSetPath)

        '保存フォルダにコピー
        intRtn = AppointSetFolder(strSetPath, intSinSetNum + 1, strCopySetXMLFileName)
        ' intSinSetNum is zero-based, and one is added for the folder step. For example, set 0 is
        ' placed for set 1. The file name passed on is the one taken from the saved working path.
        If intRtn <> 0 Then
            ' Code -41 marks a failure to copy into the set folder. The saved working file remains
            ' in the XML folder.
            Call ErrLogMake(-41, intSinseiNum, "")
            objRootNode = Nothing
            objXMLDoc = Nothing
            SetXML80049_1 = -1
            Exit Function
        End If

        ' Assigned only after load, every item write, save and folder copy have all succeeded, so
        ' a filled-in name means the file exists in the set's folder.
        strSinseiUnit.strSinseiFileName = strCopySetXMLFileName
        ' Uses the same one-based number as the folder step. For example, intSinSetNum = 2 logs "3
        ' セット目 申請書ファイル作成 完了!".
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'ｵﾌﾞｼﾞｪｸﾄ破壊
        objRootNode = Nothing
        ' Releases the document now that it has been saved and copied. No further XML access
        ' follows.
        objXMLDoc = Nothing

        ' Zero is returned only when every stage succeeded; every other exit above returns -1.
        SetXML80049_1 = 0
    End Function
End Module
