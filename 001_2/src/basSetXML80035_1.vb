' Fills one application XML from a single row of CSV cell data, using a fixed XML template from
' the application's XML folder. The function copies the template to a working file, loads it
' through basXMLAccess and writes each cell to an XPath under one base prefix with
' basSetXMLCom.SetXMLItemWrite. It then saves the file and hands it to
' basIkkatuRun.AppointSetFolder. The call must run in that order, and any failed step logs its own
' error code and stops the call. On success the file name goes back to the caller through
' strSinseiUnit.
Option Strict Off
Option Explicit On
Module basSetXML80035_1

    ''' <summary>
    ''' Names both files: the template is FileID &amp; ".xml" and the working copy is FileID &amp;
    ''' "_01.xml", both in the XML folder under the application directory, so every call reuses the
    ''' same working path.
    ''' </summary>
    Private Const FileID As String = "495008680035800350"
    '機能：XML作成（困難度1.1の前回）
    '
    '
    '  引数：strFileLineData:StructureのCSVデータ
    '        intSinSetNum:作成するXMLの申請書No
    '        strSinseiUnit:StructureのIkkatuバインドファイル
    Function SetXML80035_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim XMLDocument As New MSXML2.DOMDocument60
        Dim ReadModel As MSXML2.IXMLDOMNode
		Dim strCellDataComma As String
        Dim lngRtn As Short

        ReadModel = Nothing
        ' The result stays -1 on every early Exit Function; only the last statement sets 0, so
        ' callers can treat any non-zero return as failure.
        SetXML80035_1 = -1
        Dim strFileName As String
        Dim lngErrCnt As Short
        ' Running sum of SetXMLItemWrite return values; any non-zero total after all writes blocks
        ' the save.
        lngErrCnt = 0

		'テンプレートパス取得/XMLファイルへコピー
        Dim strTmpPath As String
        strTmpPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template itself is only read here; loading, editing, saving and moving all act on
        ' the _01 copy.
        FileCopy(strTmpPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		'引数より対象XML設定
        Dim strXMLFile As String
        strXMLFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

		'XMLを開く
        lngRtn = basXMLAccess.XMLLoad(strXMLFile, "DataRoot", XMLDocument, ReadModel)
 		'エラー時の処理
        If lngRtn <> 0 Then
            ' A load failure logs -42 and returns before any item is written. Each error log in
            ' this function passes the module value basIkkatuRun.intSinseiNum, not the
            ' intSinSetNum argument.
            ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        '//■申請書の内容を記載する。
        Dim strBaseXPath As String

        ' Every item path below is this prefix plus a relative path, and SetXMLItemWrite resolves
        ' it against ReadModel, the node that XMLLoad handed back for "DataRoot".
        strBaseXPath = "A-250046-003_1/"
        'A-253474-001/被保険者番号
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strBaseXPath & "被保険者番号/被保険者番号4桁", ReadModel)
        ' Cells 5 to 7 fill the three parts of one number group, and cells 8 to 10 follow the same
        ' pattern for the next group.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strBaseXPath & "被保険者番号/被保険者番号6桁", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strBaseXPath & "被保険者番号/被保険者番号CD", ReadModel)
        'A-253474-001/事業所番号
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strBaseXPath & "事業所番号/事業所番号4桁", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strBaseXPath & "事業所番号/事業所番号6桁", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strBaseXPath & "事業所番号/事業所番号CD", ReadModel)
        '資格取得年月日・離職年月日
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strBaseXPath & "資格取得年月日/年号", ReadModel)
        ' Date groups take four consecutive cells in the order era, year, month, day; cells 11 to
        ' 14 and 15 to 18 are two such groups.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strBaseXPath & "資格取得年月日/年", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strBaseXPath & "資格取得年月日/月", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strBaseXPath & "資格取得年月日/日", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strBaseXPath & "離職年月日/年号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strBaseXPath & "離職年月日/年", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strBaseXPath & "離職年月日/月", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strBaseXPath & "離職年月日/日", ReadModel)

        ' A failed write is only counted, so the writes after it still run and one bad cell does
        ' not hide others.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strBaseXPath & "喪失原因", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strBaseXPath & "離職票交付希望", ReadModel)

        '所定労働時間
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strBaseXPath & "所定労働時間/時間", ReadModel)
        ' Cell indexes do not follow XPath order: 32 and 33 are written here, then 23, then 21 and
        ' 22. When an item is moved or added, the column index and the path must be changed
        ' together.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strBaseXPath & "所定労働時間/分", ReadModel)

        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strBaseXPath & "補充採用予定の有無", ReadModel)

        '変更後氏名
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strBaseXPath & "変更後漢字氏名", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strBaseXPath & "変更後カナ氏名", ReadModel)

        '個人番号
        If (Trim(strFileLineData.strFileCellData(72)) <> "") Or (Trim(strFileLineData.strFileCellData(78)) <> "") Then
            ' The item is written only if cell 72 or cell 78 is non-blank after trimming. Both
            ' raw, untrimmed cells then go through MyNoEnDec.MyNoDec and are joined with 72 first.
            ' If both are blank, the element keeps whatever the template holds.
            strCellDataComma = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(strCellDataComma, strBaseXPath & "個人番号", ReadModel)
        End If

        'A-253474-001/被保険者氏名
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strBaseXPath & "被保険者氏名", ReadModel)
        'A-253474-001/性別
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strBaseXPath & "性別", ReadModel)
        'A-253474-001/生年月日
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strBaseXPath & "生年月日/年号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strBaseXPath & "生年月日/年", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strBaseXPath & "生年月日/月", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strBaseXPath & "生年月日/日", ReadModel)
		'XML用追加項目
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strBaseXPath & "取得時被保険者種類", ReadModel)
        ' Cell 72 is skipped in this run of 71, 73 and 74 because it is used for the item above.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strBaseXPath & "管轄安定所番号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strBaseXPath & "雇用形態", ReadModel)

        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strBaseXPath & "事業所名略称", ReadModel)

        '住所又は居所
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strBaseXPath & "住所又は居所", ReadModel)
        'A-253474-001/被保険者でなくなった事の原因
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strBaseXPath & "被保険者でなくなったことの原因", ReadModel)

        '新規追加
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strBaseXPath & "被保険者氏名ローマ字", ReadModel)
        ' Cells 79 and 66 to 68 are read out of column order, like the other items appended to the
        ' end of the row.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strBaseXPath & "在留カード番号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strBaseXPath & "在留期間/年", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strBaseXPath & "在留期間/月", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strBaseXPath & "在留期間/日", ReadModel)

		'派遣_請負就労区分（4.1対応）
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strBaseXPath & "派遣_請負就労区分", ReadModel)

        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strBaseXPath & "国籍_地域", ReadModel)
		'4.3対応
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strBaseXPath & "在留資格", ReadModel)
        ' Cell 77 carries the reason item that goes with the status written from cell 65.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strBaseXPath & "在留資格_不明理由", ReadModel)


		'届出年月日
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strBaseXPath & "届出年月日/年号", ReadModel)
        ' Cells 60 to 63 form another four-part date group in era, year, month, day order.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strBaseXPath & "届出年月日/年", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strBaseXPath & "届出年月日/月", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strBaseXPath & "届出年月日/日", ReadModel)

        ' The employer address comes from cell 36, while the name and the three phone parts come
        ' from 56 to 59 and the addressee from 38.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strBaseXPath & "事業主/住所", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strBaseXPath & "事業主/氏名", ReadModel)

        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strBaseXPath & "事業主/電話番号/市外局番", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strBaseXPath & "事業主/電話番号/市内局番", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strBaseXPath & "事業主/電話番号/加入者番号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strBaseXPath & "事業主/あて先", ReadModel)

        ' Cells 39 to 48 map in sequence onto the consultant section: a four-part date, a display
        ' flag, a name, three phone parts and a note.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strBaseXPath & "社会保険労務士記載欄/作成年月日/年号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strBaseXPath & "社会保険労務士記載欄/作成年月日/年", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strBaseXPath & "社会保険労務士記載欄/作成年月日/月", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strBaseXPath & "社会保険労務士記載欄/作成年月日/日", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strBaseXPath & "社会保険労務士記載欄/提出代行者事務代理者の表示", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strBaseXPath & "社会保険労務士記載欄/氏名", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strBaseXPath & "社会保険労務士記載欄/電話番号/市外局番", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strBaseXPath & "社会保険労務士記載欄/電話番号/市内局番", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strBaseXPath & "社会保険労務士記載欄/電話番号/加入者番号", ReadModel)
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strBaseXPath & "社会保険労務士記載欄/付記欄", ReadModel)

		'公文書XML返戻希望の有無
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strBaseXPath & "公文書XML返戻希望の有無", ReadModel)
        ' Cell 81 is the highest index read, so strFileCellData must hold at least 82 entries or
        ' these reads raise an index error.
        lngErrCnt = lngErrCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strBaseXPath & "申請者用自由入力欄", ReadModel)

        'XML書込が１件以上失敗

        If lngErrCnt <> 0 Then
            ' The check runs only after every write has been attempted. A non-zero total logs -40
            ' and returns -1 without saving, so the _01 file on disk still holds the unedited
            ' template copy.
            ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")

            ' Releases both references on this path, as on the save and move failure paths below.
            ReadModel = Nothing
            XMLDocument = Nothing
            Exit Function
        End If
        '保存
        lngRtn = basXMLAccess.XMLSave(strXMLFile, XMLDocument)
		'エラー時の処理
        If lngRtn <> 0 Then
            ' A save failure logs -46, and the file is then not handed on to the set folder.
            ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            ReadModel = Nothing
            XMLDocument = Nothing
            Exit Function
        End If

        'XMLを申請書フォルダへセット
        'ファイル名取得
        strFileName = basIkkatuRun.GetFileName(strXMLFile)
		'移動
        lngRtn = basIkkatuRun.AppointSetFolder(strXMLFile, CShort(intSinSetNum + 1), strFileName)
        ' The folder number is one-based: intSinSetNum 0 becomes set 1 through CShort(intSinSetNum
        ' + 1). A non-zero result logs -41.
        If lngRtn <> 0 Then
            ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            ReadModel = Nothing
            XMLDocument = Nothing
            Exit Function
        End If
        ' The name is stored in the caller's unit only after the move succeeds, so a failed call
        ' leaves strSinseiUnit.strSinseiFileName unchanged.
        strSinseiUnit.strSinseiFileName = strFileName
        ' The progress message counts sets from 1, the same way as the folder number passed above.
        basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ReadModel = Nothing
        XMLDocument = Nothing

        ' This is the only assignment of 0, and it is reached only when load, all writes, save and
        ' move have all succeeded.
        SetXML80035_1 = 0

    End Function

End Module
