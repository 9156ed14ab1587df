''' <summary>
''' Builds one application XML file from a single input row. It copies a template from the XML
''' folder under the application directory, loads the copy, writes 65 trimmed cells (indexes 3 to
''' 67) of strFileLineData into fixed element paths under the table prefix, saves the copy and
''' places it in the folder for the current set. SetXML20795 drives the whole sequence: basXMLAccess
''' loads and saves, basSetXMLCom writes each item, and basIkkatuRun names and places the file. It
''' returns 0 on success or -1 on any failure, and each failing stage logs its own code through
''' ErrLogMake: -42 load, -40 item writing, -46 save and -41 placement.
''' </summary>
Module basSetXML20795
    ''' <summary>
    ''' Names both the template (FileID.xml) and the working copy (FileID_01.xml) in the XML folder,
    ''' so it fixes which form this module fills.
    ''' </summary>
    Private Const FileID As String = "495000020795030545"
    ''' <summary>
    ''' Only reads strFileLineData, cells 3 through 67. intSinSetNum is zero-based and is passed on
    ''' and logged as intSinSetNum + 1, so set 0 is reported as set 1. strSinseiUnit is written only
    ''' on success.
    ''' </summary>
    Public Function SetXML20795(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' The DOM filled by XMLLoad and written back by XMLSave. objParentNode is handed to
        ' XMLLoad together with the name DataRoot, and every item write below goes through it.
        Dim xmldom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objParentNode As MSXML2.IXMLDOMNode
        Dim mintRet As Short
        Dim intFor As Short
        ' Running total of the item writers' return values; the row is accepted only if the total
        ' is still 0 after all 65 writes.
        Dim intItmCnt As Short
        Dim strFilePath As String
        Dim strTmpTblInfo As String
        Dim strXMLFileName As String
        Dim strFileName As String

        objParentNode = Nothing
        ' Preset to the failure value so every Exit Function below returns -1 without another
        ' assignment; only the last statement sets 0.
        SetXML20795 = -1
        intItmCnt = 0

        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The copy is what gets loaded and saved, so the template file itself is never written by
        ' this function. Every call reuses the same _01 path.
        FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        mintRet = basXMLAccess.XMLLoad(strXMLFileName, "DataRoot", xmldom, objParentNode)
        ' A failed load logs -42 and returns -1 before any cell is read.
        If mintRet <> 0 Then
            Call ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        'テーブル情報を作成
        strTmpTblInfo = "A-250073-001_1/"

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
        ' Cell order and call order differ here: cells 66 and 67, at the end of the row, are read
        ' before cells 16 onward.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTmpTblInfo & "被保険者氏名", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTmpTblInfo & "被保険者氏名フリガナ", objParentNode)

        '賃金支払状況の設定
        For intFor = 0 To 2
            ' Each pass reads five consecutive cells starting at 16 + intFor * 5 and passes intFor
            ' + 1 as a 1-based repetition number. For intFor = 1 the cells are 21 to 25 for
            ' repetition 2; for intFor = 2 they are 26 to 30, so the loop covers cells 16 to 30.
            ' The first three calls share one path and differ only in the trailing argument 年号, 年
            ' or 月.
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(16 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金支払状況_支給対象年月", intFor + 1, "年号", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(17 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金支払状況_支給対象年月", intFor + 1, "年", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(18 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金支払状況_支給対象年月", intFor + 1, "月", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(19 + intFor * 5)), strTmpTblInfo & "賃金支払状況/支給対象年月に支払われた賃金額", intFor + 1, "", objParentNode)
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(20 + intFor * 5)), strTmpTblInfo & "賃金支払状況/賃金の減額のあった日数", intFor + 1, "", objParentNode)
        Next intFor

        'その他賃金に関する特記事項の設定
        For intFor = 0 To 2
            ' Cells 31, 32 and 33 fill repetitions 1 to 3.
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(31 + intFor * 1)), strTmpTblInfo & "その他賃金に関する特記事項", intFor + 1, "", objParentNode)
        Next intFor

        '事業主証明欄・申請欄・社会保険労務士記載欄・備考欄の設定
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/年号", objParentNode)
        ' Cells 34 to 58 map one to one, in order, onto the single items from 事業主証明欄 through
        ' 備考欄/賃金形態_その他. The indexes are fixed, so any change in the input column layout has to be
        ' mirrored in every index.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/年", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/月", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTmpTblInfo & "事業主証明欄/事業主証明年月日/日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTmpTblInfo & "事業主証明欄/事業所名_所在地", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTmpTblInfo & "事業主証明欄/事業所_電話番号/市外局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTmpTblInfo & "事業主証明欄/事業所_電話番号/市内局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTmpTblInfo & "事業主証明欄/事業所_電話番号/加入者番号", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTmpTblInfo & "事業主証明欄/事業主氏名", objParentNode)
        ' 申請欄 starts at cell 43 and ends at 48.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTmpTblInfo & "申請欄/申請年月日/年号", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTmpTblInfo & "申請欄/申請年月日/年", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTmpTblInfo & "申請欄/申請年月日/月", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTmpTblInfo & "申請欄/申請年月日/日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTmpTblInfo & "申請欄/あて先", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTmpTblInfo & "申請欄/申請者氏名", objParentNode)
        ' 社会保険労務士記載欄 takes cells 49 to 53.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strTmpTblInfo & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strTmpTblInfo & "社会保険労務士記載欄/社会保険労務士_氏名", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTmpTblInfo & "社会保険労務士記載欄/電話番号/市外局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTmpTblInfo & "社会保険労務士記載欄/電話番号/市内局番", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTmpTblInfo & "社会保険労務士記載欄/電話番号/加入者番号", objParentNode)
        ' 備考欄 starts at cell 54 and runs to cell 65, with the 所定労働日数 loop in between.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTmpTblInfo & "備考欄/賃金締切日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strTmpTblInfo & "備考欄/賃金支払日_当翌月", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strTmpTblInfo & "備考欄/賃金支払日", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTmpTblInfo & "備考欄/賃金形態", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTmpTblInfo & "備考欄/賃金形態_その他", objParentNode)

        '所定労働日数の設定
        For intFor = 0 To 2
            ' Cells 59, 60 and 61 become repetitions 1 to 3 of 所定労働日数, which is why the single
            ' items resume at cell 62.
            intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(59 + intFor * 1)), strTmpTblInfo & "備考欄/所定労働日数", intFor + 1, "", objParentNode)
        Next intFor

        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTmpTblInfo & "備考欄/通勤手当有無", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTmpTblInfo & "備考欄/通勤手当の期間", objParentNode)
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTmpTblInfo & "備考欄/通勤手当の期間_その他", objParentNode)
        ' Cell 65 is the last index read here, and cells 0 to 2 are not read by this function.
        intItmCnt = intItmCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTmpTblInfo & "備考欄/備考", objParentNode)

        ' Checked once after all writes rather than per write, so every item is attempted even
        ' after one fails. A nonzero total logs -40 and returns before saving, which leaves the
        ' working copy as it was copied.
        If intItmCnt <> 0 Then
            Call ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            objParentNode = Nothing
            xmldom = Nothing
            Exit Function
        End If

        ' Writes the edited DOM to the working copy path, not to the template.
        mintRet = basXMLAccess.XMLSave(strXMLFileName, xmldom)

        ' -46 marks a save failure; the file name has not yet been given to the caller.
        If mintRet <> 0 Then
            Call ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objParentNode = Nothing
            xmldom = Nothing
            Exit Function
        End If

        ' The name handed to AppointSetFolder and back to the caller comes from the working copy's
        ' path, not the template's.
        strFileName = basIkkatuRun.GetFileName(strXMLFileName)
        ' The set number passed is 1-based, matching the log line below.
        mintRet = basIkkatuRun.AppointSetFolder(strXMLFileName, intSinSetNum + 1, strFileName)
        If mintRet <> 0 Then
            ' -41 marks a placement failure; strSinseiUnit is left untouched.
            Call ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objParentNode = Nothing
            xmldom = Nothing
            Exit Function
        End If

        ' strSinseiFileName is set only here, after load, all writes, save and placement have all
        ' succeeded.
        strSinseiUnit.strSinseiFileName = strFileName
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
        objParentNode = Nothing
        xmldom = Nothing

        ' 0 is the only success result; every other path leaves -1.
        SetXML20795 = 0

    End Function
End Module
