' Builds one XML application document from a single input record and places it in the current
' application set's folder. The steps run in order: copy the template to a working file, load it,
' fill each element from the record's cell array, save, then place the file. Failures from the
' individual item writes are added up and checked only once, after every field has been attempted.
' Each failing stage logs its own code through ErrLogMake and leaves the function returning -1. On
' success the function returns 0 and gives back the created file name through strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20847_1

    '   ********************************************************************************
    '   *  機能      : XML申請書データ作成（資格喪失届)
    '   *  返り値    : 0=正常終了  0以外=異常終了
    '   *  機能説明  : 渡されたデータからXML申請書データを作成する
    '   *  作成日    : 2006/02/01
    '   ********************************************************************************
    Private Const FileID As String = "495000020847030669"                                                       'V8.00 2010/06/29 ADD

    ''' <summary>
    ''' strFileLineData supplies the cells of one input line, read by fixed index and only read
    ''' here. intSinSetNum identifies the set and is reported one higher. strSinseiUnit is written
    ''' only when every stage has succeeded.
    ''' </summary>
    Public Function SetXML20847_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit _
                                 ) As Short

        ' A new DOM document is created on each call and released before the later exits, so no
        ' XML state carries over between records.
        Dim objXML As DOMDocument60                                                                             'V8.00 2010/06/29 ADD
        Dim iRet As Short
        Dim objNode As MSXML2.IXMLDOMNode
        Dim intErrCnt As Short
        Dim strSinseiFileName As String
        Dim strID As String
        Dim strMyFullName As String
        Dim strMyNo As String
        Dim strFileName_01 As String                                                                            'V7.1.062 start 2008/06/30

        objXML = New DOMDocument60()                                                                            'V8.00 2010/06/29 ADD

        ' Nothing else in this function assigns objNode, so the item writes rely on whatever
        ' XMLLoad leaves in it.
        objNode = Nothing

        ' The result is preset to -1, so every Exit Function before the final assignment reports
        ' failure without setting it again.
        SetXML20847_1 = -1

        ' This counter collects the return values of all item writes and is tested once after the
        ' last write.
        intErrCnt = 0

        ' 個人番号/法人番号および基礎年金番号/統一年金番号存在しない時にエラーになるためテンプレートコピー

        strMyFullName = My.Application.Info.DirectoryPath & "\XML\495000020847030669.xml"
        ' Only the _01 working copy is loaded, edited and saved later, so the template itself
        ' stays unchanged for the next record.
        FileCopy(strMyFullName, My.Application.Info.DirectoryPath & "\XML\495000020847030669_01.xml")
        strFileName_01 = My.Application.Info.DirectoryPath & "\XML\495000020847030669_01.xml"                   'V7.1.062 end 2008/06/30

        ' テンプレート読込み
        iRet = XMLLoad(strFileName_01, "DataRoot", objXML, objNode)

        ' If loading fails, code -42 is logged and nothing is written or saved.
        If iRet <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Every item path is this prefix plus a relative element path, for example the prefix
        ' followed by 被保険者番号/被保険者番号4桁.
        strID = "A-250046-003_1/"

        ' 被保険者番号
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strID & "被保険者番号/被保険者番号4桁", objNode)
        ' The insured number is split across cells 5 to 7 into its 4-digit, 6-digit and CD parts,
        ' each going to its own child element. The office number in cells 8 to 10 follows the same
        ' pattern.
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strID & "被保険者番号/被保険者番号6桁", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strID & "被保険者番号/被保険者番号CD", objNode)
        ' 事業所番号
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strID & "事業所番号/事業所番号4桁", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strID & "事業所番号/事業所番号6桁", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strID & "事業所番号/事業所番号CD", objNode)
        ' 資格取得年月日
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strID & "資格取得年月日/年号", objNode)
        ' Each date takes four consecutive cells, for era, year, month and day, written to 年号, 年,
        ' 月 and 日 under its parent. The same layout is used for 離職年月日, 生年月日, 届出年月日 and the 作成年月日
        ' of the labour consultant section.
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strID & "資格取得年月日/年", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strID & "資格取得年月日/月", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strID & "資格取得年月日/日", objNode)
        ' 離職年月日
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strID & "離職年月日/年号", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strID & "離職年月日/年", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strID & "離職年月日/月", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strID & "離職年月日/日", objNode)
        ' 喪失原因
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strID & "喪失原因", objNode)
        ' 離職票交付希望
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strID & "離職票交付希望", objNode)
        ' 所定労働時間
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strID & "所定労働時間/時間", objNode)
        ' Cell indexes do not follow the order of the calls: 32 and 33 come here, and 23, 21 and
        ' 22 come next. Each cell index must stay paired with its element path when calls are
        ' edited.
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strID & "所定労働時間/分", objNode)
        ' 補充採用予定の有無                                                                                       'V7.1.062 start 2008/07/17
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strID & "補充採用予定の有無", objNode)
        ' 変更後漢字氏名
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strID & "変更後漢字氏名", objNode)
        ' 変更後カナ氏名
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strID & "変更後カナ氏名", objNode) 'V7.1.062 end 2008/08/25

        ' 個人番号/法人番号
        If Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "" Then
            ' The two cells are passed to MyNoDec without trimming, and the two results are joined
            ' with cell 72 first and cell 78 second. The joined string is written as one value to
            ' 個人番号.
            strMyNo = MyNoDec(strFileLineData.strFileCellData(72)) & MyNoDec(strFileLineData.strFileCellData(78))
            ' When both cells are blank this write is skipped, and the element keeps whatever the
            ' working copy of the template holds.
            intErrCnt = intErrCnt + SetXMLItemWrite(strMyNo, strID & "個人番号", objNode)                       'V8.0.5 2013/10/23
        End If

        ' 被保険者氏名
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strID & "被保険者氏名", objNode)
        ' 性別
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strID & "性別", objNode)
        ' 生年月日
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strID & "生年月日/年号", objNode)
        ' Every other value is trimmed before it is written, so leading or trailing spaces in the
        ' input cells never reach the XML.
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strID & "生年月日/年", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strID & "生年月日/月", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strID & "生年月日/日", objNode)

        ' 取得時被保険者種類
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strID & "取得時被保険者種類", objNode) 'V6.0.0407 追加 2011/02/23
        ' 管轄安定所番号
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strID & "管轄安定所番号", objNode)   'V6.0.0407 追加 2011/02/23
        ' 雇用形態
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strID & "雇用形態", objNode)         'V7.1.062 関連 2008/07/17
        ' 事業所名略称
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strID & "事業所名略称", objNode)
        ' 住所又は居所
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strID & "住所又は居所", objNode)
        ' 被保険者でなくなったことの原因
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strID & "被保険者でなくなったことの原因", objNode)
        ' 被保険者氏名ローマ字
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strID & "被保険者氏名ローマ字", objNode)
        ' 在留カード番号
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strID & "在留カード番号", objNode)
        ' 在留期間.年                                                                                              'V6.0.0502 2011/04/04 追加 start
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strID & "在留期間/年", objNode)
        ' 在留期間.月
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strID & "在留期間/月", objNode)
        ' 在留期間.日                                                                                              'V6.0.0502 2011/04/04 追加 end
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strID & "在留期間/日", objNode)
        ' 派遣_請負就労区分                                                                                        'V7.1.062 関連 2008/07/07
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strID & "派遣_請負就労区分", objNode)
        ' 国籍_地域                                                                                                 'V7.1.062 関連 2008/07/14
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strID & "国籍_地域", objNode)
        ' 在留資格
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strID & "在留資格", objNode)
        ' 在留資格_不明理由
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strID & "在留資格_不明理由", objNode)
        ' 届出年月日
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strID & "届出年月日/年号", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strID & "届出年月日/年", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strID & "届出年月日/月", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strID & "届出年月日/日", objNode)
        ' 事業主の住所
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strID & "事業主/住所", objNode)
        ' 事業主の氏名
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strID & "事業主/氏名", objNode)
        ' 事業主の電話番号
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strID & "事業主/電話番号/市外局番", objNode)
        ' Telephone numbers take three cells each, for area code, exchange and subscriber number.
        ' The labour consultant's number in cells 45 to 47 uses the same layout.
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strID & "事業主/電話番号/市内局番", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strID & "事業主/電話番号/加入者番号", objNode)
        ' 事業主のあて先
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strID & "事業主/あて先", objNode)
        ' 社会保険労務士記載欄
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strID & "社会保険労務士記載欄/作成年月日/年号", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strID & "社会保険労務士記載欄/作成年月日/年", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strID & "社会保険労務士記載欄/作成年月日/月", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strID & "社会保険労務士記載欄/作成年月日/日", objNode)
        ' The 社会保険労務士記載欄 block reads cells 39 to 48 in sequence, unlike the scattered indexes used
        ' elsewhere.
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strID & "社会保険労務士記載欄/提出代行者事務代理者の表示", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strID & "社会保険労務士記載欄/氏名", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strID & "社会保険労務士記載欄/電話番号/市外局番", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strID & "社会保険労務士記載欄/電話番号/市内局番", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strID & "社会保険労務士記載欄/電話番号/加入者番号", objNode)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strID & "社会保険労務士記載欄/付記欄", objNode)
        ' 公文書XML返戻希望の有無(HOKEN11)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strID & "公文書XML返戻希望の有無", objNode)                                   'V7.1.062 関連 2008/07/17
        ' 申請者用自由入力欄(HOKEN12)
        intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strID & "申請者用自由入力欄", objNode)


        ' Any nonzero total aborts the record with code -40 before saving. The working file then
        ' keeps only what the template copy held, because the filled document is never written.
        If intErrCnt <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            objNode = Nothing
            objXML = Nothing
            Exit Function
        End If

        ' The filled document is saved over the working copy, never over the template.
        iRet = XMLSave(strFileName_01, objXML)

        ' A failed save logs code -46, and the record is not placed in any folder.
        If iRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objNode = Nothing
            objXML = Nothing
            Exit Function
        End If

        ' ファイル名を作成する
        strSinseiFileName = GetFileName(strFileName_01)

        ' The set number passed here is intSinSetNum plus one, so a value of 0 is placed and
        ' logged as set 1. The log message below uses the same offset.
        iRet = AppointSetFolder(strFileName_01, intSinSetNum + 1, strSinseiFileName)
        ' If placement fails, code -41 is logged and strSinseiUnit stays untouched, so the caller
        ' never receives a name for a file that was not placed.
        If iRet <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objNode = Nothing
            objXML = Nothing
            Exit Function
        End If

        ' This is the only output besides the return value, and it is set only after loading, item
        ' writes, save and placement have all succeeded.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Both COM references are released on the success path too, matching the failure exits
        ' after the load.
        objNode = Nothing
        objXML = Nothing

        ' This value is reached only when no stage has exited early.
        SetXML20847_1 = 0

    End Function
End Module
