' Builds one filled-in XML application file from a single row of input cells. SetXML13520826_1
' copies a template XML to a working file and loads it through XMLLoad, which also returns the
' root element. It then writes each needed cell under a fixed element path with SetXMLItemWrite,
' saves the document with XMLSave and passes the file to AppointSetFolder for the current set.
' Each stage runs only if the one before it succeeded. On any failure it logs a stage-specific
' code through ErrLogMake and returns -1; on success it records the file name in the caller's
' ikkatuSinFileUnit and returns 0.
Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' The template name and the working file name are both built from the private constant FileID, so
''' changing it changes which template under the XML folder is used.
''' </summary>
Module basSetXML13520826_1
    '   概      要:  XML作成関数（13520826_1）
    '   引      数:  T_FileData       strFileLineData（Input）  該当行の読込データ配列
    '             :  Int             intSinSetNum（Input）     申請書のセット数
    '             :  ikkatuSinFileUnit strSinseiUnit（Input/Output）  申請書ファイル情報
    '   戻  り  値:  0     - 正常
    '             :  0以外 - 異常
    '   機能説明  :  XMLを作成する

    'ファイル識別ID　応援護Tからもらってるもののはずだけど…未設定のためテキトーに設定
    Private Const FileID As String = "495013520826030628"

    ''' <summary>
    ''' strFileLineData is passed ByRef but only read here. In strSinseiUnit only strSinseiFileName
    ''' is written, and only when every stage succeeds. intSinSetNum is treated as zero-based
    ''' further down.
    ''' </summary>
    Public Function SetXML13520826_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, _
                                     ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        Dim i_ret As Short '値のＸＭＬ書込処理戻り値
        Dim intRtn As Short 'ファイル処理関数戻り値
        ' Root node returned by XMLLoad. Every item path written below is relative to this node,
        ' so the paths must match the template's structure under DataRoot/A-330448-001_1.
        Dim rt_ele As IXMLDOMNode

        Dim strXMLFileName As String        '作成するファイル名
        Dim strKojinNum As String
        Dim tmp13520826ファイル As String
        Dim strTag As String 'タグ用パス文字列
        Dim strXMLFilePathName As String    '作成するファイルパス/ファイル名

        ' The same instance is filled by XMLLoad and later written by XMLSave, so edits made
        ' through rt_ele show up in the saved file.
        Dim domDoc As New DOMDocument60

        rt_ele = Nothing
        ' The error result is set up front so that every Exit Function below returns -1 without
        ' setting it again. Only the last step of the success path changes it to 0.
        SetXML13520826_1 = -1 'エラー終了時の戻り値をセット

        Call GSLogOut("====> " & FileID)

        'テンプレートをコピーする-------------------------------------------------------
        tmp13520826ファイル = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"           'テンプレート
        ' Each call copies the template to the same working name. The document loaded below
        ' therefore starts from the template's content rather than from an earlier call's output.
        ' No error trap is active, so a missing template raises an exception to the caller instead
        ' of returning -1.
        FileCopy(tmp13520826ファイル, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        '---------------------------------------------------------------------------------------

        'XMLファイルロード
        strXMLFilePathName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"           '出力先と作成ファイル名を合わせた文字列を作成する
        ' A nonzero result means the file could not be loaded or the root path was not found. In
        ' that case nothing further is written.
        intRtn = XMLLoad(strXMLFilePathName, "DataRoot/A-330448-001_1", domDoc, rt_ele)
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Individual write results are not checked. Every item is attempted and their return
        ' values are summed, and only the total is tested after the last write. For example, if
        ' every call returns 0 the total stays 0 and saving goes ahead.
        i_ret = 0
        ' Prefix for the first page's elements. Parts of a date or phone number sit one level
        ' deeper, joined with "/", under their parent element.
        strTag = "P1_A-330448-001_1/"
        ' Cell indexes are not in column order. Each index is tied by hand to one element, for
        ' example column 67 to P1_提出年月日/P1_年, so a change in the input layout means updating these
        ' indexes. Values are trimmed before writing.
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTag & "P1_提出年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strTag & "P1_提出年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strTag & "P1_提出年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strTag & "P1_事業所所在地x郵便番号x親番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strTag & "P1_事業所所在地x郵便番号x子番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTag & "P1_事業所所在地", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strTag & "P1_事業所名称", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTag & "P1_事業主氏名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTag & "P1_電話番号/P1_市外局番", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTag & "P1_電話番号/P1_局番", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTag & "P1_電話番号/P1_番号", rt_ele)
        ' The era for this date comes from column 105, while its year, month and day come from
        ' columns 57 to 59. Moving any one of them needs care.
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strTag & "P1_事業主等受付年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTag & "P1_事業主等受付年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTag & "P1_事業主等受付年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strTag & "P1_事業主等受付年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strTag & "P1_社会保険労務士の提出代行者名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strTag & "P1_配偶者x氏名xカナ氏名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTag & "P1_配偶者x氏名x漢字氏名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTag & "P1_配偶者x生年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTag & "P1_配偶者x生年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTag & "P1_配偶者x生年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTag & "P1_配偶者x生年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(107)), strTag & "P1_配偶者x性別", rt_ele)
        ' The spouse number has two sources. If column 4 holds anything non-blank, it is passed
        ' through MyNoEnDec.MyNoDec. Otherwise column 3 is written as it stands.
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            strKojinNum = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(4))
        Else
            strKojinNum = strFileLineData.strFileCellData(3)
        End If
        i_ret = i_ret + SetXMLItemWrite(strKojinNum, strTag & "P1_配偶者x個人番号または基礎年金番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTag & "P1_配偶者x郵便番号x親番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTag & "P1_配偶者x郵便番号x子番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTag & "P1_配偶者x住所", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(108)), strTag & "P1_第3号被保険者x届出年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), strTag & "P1_第3号被保険者x届出年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), strTag & "P1_第3号被保険者x届出年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTag & "P1_第3号被保険者x氏名xカナ氏名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTag & "P1_第3号被保険者x氏名x漢字氏名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), strTag & "P1_第3号被保険者x提出届委任区分", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTag & "P1_第3号被保険者x生年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTag & "P1_第3号被保険者x生年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTag & "P1_第3号被保険者x生年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTag & "P1_第3号被保険者x生年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTag & "P1_第3号被保険者x性別", rt_ele)
        ' Same choice for the second person: column 18 goes through MyNoEnDec.MyNoDec when
        ' non-blank, otherwise column 17 is used.
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            strKojinNum = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(18))
        Else
            strKojinNum = strFileLineData.strFileCellData(17)
        End If
        i_ret = i_ret + SetXMLItemWrite(strKojinNum, strTag & "P1_第3号被保険者x個人番号または基礎年金番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), strTag & "P1_第3号被保険者x外国籍入力欄", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTag & "P1_外国籍の第3号被保険者x通称名", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(113)), strTag & "P1_同居別居区分", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTag & "P1_第3号被保険者x郵便番号x親番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTag & "P1_第3号被保険者x郵便番号x子番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTag & "P1_第3号被保険者x住所", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(114)), strTag & "P1_電話番号区分", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(115)), strTag & "P1_第3号被保険者x電話番号/P1_市外局番", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(116)), strTag & "P1_第3号被保険者x電話番号/P1_局番", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(117)), strTag & "P1_第3号被保険者x電話番号/P1_番号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTag & "P1_第3号被保険者x該当非該当区分", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(118)), strTag & "P1_第3号被保険者x該当年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTag & "P1_第3号被保険者x該当年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTag & "P1_第3号被保険者x該当年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTag & "P1_第3号被保険者x該当年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTag & "P1_第3号被保険者x配偶者x加入制度", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(119)), strTag & "P1_第3号被保険者x非該当年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(120)), strTag & "P1_第3号被保険者x非該当年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(121)), strTag & "P1_第3号被保険者x非該当年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(122)), strTag & "P1_第3号被保険者x非該当年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTag & "P1_第3号被保険者x理由", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTag & "P1_第3号被保険者x死亡年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTag & "P1_第3号被保険者x死亡年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTag & "P1_第3号被保険者x死亡年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTag & "P1_第3号被保険者x理由xその他", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTag & "P1_第3号被保険者x備考", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(123)), strTag & "P1_第3号被保険者x特例要件該当非該当区分", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(124)), strTag & "P1_第3号被保険者x特例要件該当年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(125)), strTag & "P1_第3号被保険者x特例要件該当年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(126)), strTag & "P1_第3号被保険者x特例要件該当年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(127)), strTag & "P1_第3号被保険者x特例要件該当年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(128)), strTag & "P1_第3号被保険者x特例要件該当理由", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(129)), strTag & "P1_第3号被保険者x特例要件該当理由xその他", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(130)), strTag & "P1_第3号被保険者x特例要件非該当年月日/P1_元号", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(131)), strTag & "P1_第3号被保険者x特例要件非該当年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(132)), strTag & "P1_第3号被保険者x特例要件非該当年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(133)), strTag & "P1_第3号被保険者x特例要件非該当年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(134)), strTag & "P1_第3号被保険者x特例要件非該当理由", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(135)), strTag & "P1_第3号被保険者x国内転入年月日/P1_年", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(136)), strTag & "P1_第3号被保険者x国内転入年月日/P1_月", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(137)), strTag & "P1_第3号被保険者x国内転入年月日/P1_日", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(138)), strTag & "P1_第3号被保険者x特例要件非該当理由xその他", rt_ele)

        ' Switching the prefix moves later writes to the second page's element. That element is
        ' still addressed from the same root node, alongside the first page's element.
        strTag = "P2_A-330448-001_2/"
        ' The attachment items take the consecutive columns 71 to 76.
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strTag & "P2_添付書類/P2_年金手帳", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strTag & "P2_添付書類/P2_生計維持を確認できる書類", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strTag & "P2_添付書類/P2_事業主等証明書", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strTag & "P2_添付書類/P2_医療保険者証明書", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strTag & "P2_添付書類/P2_その他", rt_ele)
        i_ret = i_ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strTag & "P2_添付書類/P2_その他名称", rt_ele)

        ' A nonzero total from the writes above aborts before saving. The working copy on disk
        ' then still holds only the template content.
        If i_ret <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            ' The references to the node and the document are cleared before leaving. The same
            ' release is repeated on each later exit path.
            rt_ele = Nothing
            domDoc = Nothing
            Exit Function
        End If

        'XMLファイル保存
        intRtn = XMLSave(strXMLFilePathName, domDoc)
        ' The save must finish before the move below, so that AppointSetFolder receives the
        ' filled-in file rather than the bare template copy.
        If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            rt_ele = Nothing
            domDoc = Nothing
            Exit Function
        End If

        '作成したファイルを指定フォルダへ移動する
        strXMLFileName = GetFileName(strXMLFilePathName)
        ' The set number is made one-based for the destination. For example, intSinSetNum 0 is
        ' passed as 1. Only the file name, not the path, is given as the target name.
        intRtn = AppointSetFolder(strXMLFilePathName, CShort(intSinSetNum + 1), strXMLFileName)
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            rt_ele = Nothing
            domDoc = Nothing
            Exit Function
        End If

        ' Only the bare file name is stored, the FileID constant followed by _01.xml, not its
        ' folder.
        strSinseiUnit.strSinseiFileName = strXMLFileName
        ' Uses the same one-based numbering as the move above, so the first set is logged as "1
        ' セット目".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        rt_ele = Nothing
        domDoc = Nothing
        ' The result is reached only after a successful load, successful writes, a successful save
        ' and a successful move.
        SetXML13520826_1 = 0

    End Function
End Module
