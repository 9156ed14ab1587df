''' <summary>
''' Builds one application XML file from a single input row under the table prefix A-250074-001_1,
''' using the same cell layout as basSetXML20795. It copies the template named by FileID to a _01
''' working copy, loads it, writes 65 trimmed cells (indexes 3 to 67) into fixed paths, saves it and
''' places it in the current set's folder. SetXML20796 runs these stages in order and stops at the
''' first failure. It returns -1 after logging -42 (load), -40 (any item write), -46 (save) or -41
''' (placement), and returns 0 after storing the produced file name in strSinseiUnit.
''' </summary>
Module basSetXML20796
    ''' <summary>
    ''' Selects both the template (FileID.xml) and the working copy (FileID_01.xml) in the XML
    ''' folder.
    ''' </summary>
    Private Const FileID As String = "495000020796030546"
    ''' <summary>
    ''' Only reads strFileLineData. intSinSetNum is zero-based; it is logged and passed to
    ''' AppointSetFolder as intSinSetNum + 1. strSinseiUnit changes only on success.
    ''' </summary>
    Public Function SetXML20796(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' The DOM loaded and saved through basXMLAccess. objParentNode is handed to XMLLoad with
        ' the name DataRoot, and every item write goes through it.
        Dim xmldom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objParentNode As MSXML2.IXMLDOMNode
        Dim mintRet As Short
        Dim intFor As Short
        ' Sum of all item writer results; any nonzero total after the last write rejects the row.
        Dim intItmCnt As Short
        Dim strFilePath As String
        Dim strTmpTblInfo As String
        Dim strXMLFileName As String
        Dim strFileName As String

        objParentNode = Nothing
        ' Set to -1 first, so each early exit reports failure without assigning again.
        SetXML20796 = -1
        intItmCnt = 0

        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template is copied and only the copy is edited, so the template is never written
        ' here. Each call reuses the same _01 path.
        FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        mintRet = basXMLAccess.XMLLoad(strXMLFileName, "DataRoot", xmldom, objParentNode)
        ' A failed load logs -42 and returns before any cell is read.
        If mintRet <> 0 Then
            Call ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        'テーブル情報を作成
        strTmpTblInfo = "A-250074-001_1/"

        '////////////////////
        '        1行目
        '////////////////////
        '氏名
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTmpTblInfo & "氏名", objParentNode)
        '給付金の種類
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTmpTblInfo & "給付金の種類", objParentNode)
        '事業所番号/事業所番号4桁
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTmpTblInfo & "事業所番号/事業所番号4桁", objParentNode)
        '事業所番号/事業所番号6桁
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTmpTblInfo & "事業所番号/事業所番号6桁", objParentNode)
        '事業所番号/事業所番号CD
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTmpTblInfo & "事業所番号/事業所番号CD", objParentNode)
        '管轄区分
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTmpTblInfo & "管轄区分", objParentNode)
        '被保険者番号/被保険者番号4桁
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTmpTblInfo & "被保険者番号/被保険者番号4桁", objParentNode)
        '被保険者番号/被保険者番号6桁
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTmpTblInfo & "被保険者番号/被保険者番号6桁", objParentNode)
        '被保険者番号/被保険者番号CD
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTmpTblInfo & "被保険者番号/被保険者番号CD", objParentNode)
        '資格取得年月日/年号
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTmpTblInfo & "資格取得年月日/年号", objParentNode)
        '資格取得年月日/年
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTmpTblInfo & "資格取得年月日/年", objParentNode)
        '資格取得年月日/月
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTmpTblInfo & "資格取得年月日/月", objParentNode)
        '資格取得年月日/日
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTmpTblInfo & "資格取得年月日/日", objParentNode)
        ' Cells 66 and 67, the last in the row, are read here, ahead of cells 16 onward.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTmpTblInfo & "被保険者氏名", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTmpTblInfo & "被保険者氏名フリガナ", objParentNode)

        '賃金支払状況の設定
        For intFor = 0 To 2
            ' Each pass reads cells 16 + intFor * 5 to 20 + intFor * 5 as repetition intFor + 1.
            ' For intFor = 2 that is cells 26 to 30 for repetition 3, so the loop spans cells 16
            ' to 30. The three 支給対象年月 calls share one path and differ only in the trailing 年号, 年
            ' or 月.
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(16 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金支払状況_支給対象年月", intFor + 1, "年号", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(17 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金支払状況_支給対象年月", intFor + 1, "年", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(18 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金支払状況_支給対象年月", intFor + 1, "月", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(19 + intFor * 5)), strTmpTblInfo & "賃金支払状況/支給対象年月に支払われた賃金額", intFor + 1, "", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(20 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金の減額のあった日数", intFor + 1, "", objParentNode)
        Next intFor

        'その他賃金に関する特記事項の設定
        For intFor = 0 To 2
            ' Cells 31 to 33 fill repetitions 1 to 3.
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(31 + intFor * 1)), strTmpTblInfo & "その他賃金に関する特記事項", intFor + 1, "", objParentNode)
        Next intFor

        '事業主証明欄・申請欄・社会保険労務士記載欄・備考欄の設定
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/年号", objParentNode)
        ' Cells 34 to 58 feed the single items in order, from 事業主証明欄 to 備考欄/賃金形態_その他. A column
        ' change in the input row requires updating every index after it.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/年", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/月", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTmpTblInfo & "事業主証明欄/事業所名_所在地", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTmpTblInfo & "事業主証明欄/事業所_電話番号/市外局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTmpTblInfo & "事業主証明欄/事業所_電話番号/市内局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTmpTblInfo & "事業主証明欄/事業所_電話番号/加入者番号", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTmpTblInfo & "事業主証明欄/事業主氏名", objParentNode)
        ' 申請欄 uses cells 43 to 48.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTmpTblInfo & "申請欄/申請年月日/年号", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTmpTblInfo & "申請欄/申請年月日/年", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTmpTblInfo & "申請欄/申請年月日/月", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTmpTblInfo & "申請欄/申請年月日/日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTmpTblInfo & "申請欄/あて先", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTmpTblInfo & "申請欄/申請者氏名", objParentNode)
        ' 社会保険労務士記載欄 uses cells 49 to 53.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strTmpTblInfo & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strTmpTblInfo & "社会保険労務士記載欄/社会保険労務士_氏名", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTmpTblInfo & "社会保険労務士記載欄/電話番号/市外局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTmpTblInfo & "社会保険労務士記載欄/電話番号/市内局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTmpTblInfo & "社会保険労務士記載欄/電話番号/加入者番号", objParentNode)
        ' 備考欄 runs from cell 54 to cell 65, interrupted by the 所定労働日数 loop.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTmpTblInfo & "備考欄/賃金締切日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strTmpTblInfo & "備考欄/賃金支払日_当翌月", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strTmpTblInfo & "備考欄/賃金支払日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTmpTblInfo & "備考欄/賃金形態", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTmpTblInfo & "備考欄/賃金形態_その他", objParentNode)

        '所定労働日数の設定
        For intFor = 0 To 2
            ' Cells 59 to 61 become repetitions 1 to 3, so the single items continue at cell 62.
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(59 + intFor * 1)), strTmpTblInfo & "備考欄/所定労働日数", intFor + 1, "", objParentNode)
        Next intFor

        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTmpTblInfo & "備考欄/通勤手当有無", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTmpTblInfo & "備考欄/通勤手当の期間", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTmpTblInfo & "備考欄/通勤手当の期間_その他", objParentNode)
        ' Cell 65 is the last index read; cells 0 to 2 are not read by this function.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTmpTblInfo & "備考欄/備考", objParentNode)

        ' Checked only after every write has been attempted. A nonzero total logs -40 and returns
        ' before saving, leaving the working copy unsaved.
        If intItmCnt <> 0 Then
            Call ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            objParentNode = Nothing
            xmldom = Nothing
            Exit Function
        End If

        ' Overwrites the working copy path with the edited DOM; the template is not touched.
        mintRet = basXMLAccess.XMLSave(strXMLFileName, xmldom)

        ' -46 marks a save failure, and the caller gets no file name.
        If mintRet <> 0 Then
            Call ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objParentNode = Nothing
            xmldom = Nothing
            Exit Function
        End If

        ' The name comes from the working copy's path and is reused for placement and for the
        ' caller.
        strFileName = basIkkatuRun.GetFileName(strXMLFileName)
        ' Passes the 1-based set number, the same number shown in the completion log.
        mintRet = basIkkatuRun.AppointSetFolder(strXMLFileName, intSinSetNum + 1, strFileName)
        If mintRet <> 0 Then
            ' -41 marks a placement failure; strSinseiUnit stays unchanged.
            Call ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objParentNode = Nothing
            xmldom = Nothing
            Exit Function
        End If

        ' Reached only after every stage succeeded, so strSinseiFileName is set only for a
        ' produced file.
        strSinseiUnit.strSinseiFileName = strFileName
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
        objParentNode = Nothing
        xmldom = Nothing

        ' 0 is the only success result; all other paths return -1.
        SetXML20796 = 0

    End Function
End Module
