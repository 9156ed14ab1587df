' Fills one application-form XML file from a single parsed input line and files it for one
' submission set. The function copies a template XML from the application's XML folder to a
' working file, loads it with MSXML, and takes a base node at DataRoot/A-250240-001_1. It then
' writes each non-blank input cell into the child element named by a path relative to that node. A
' failed load, any nonzero total of write results, a failed save or a failed placement jumps to
' the error label, so the function returns -1. Otherwise the file is saved, passed to
' AppointSetFolder for set intSinSetNum + 1, its name is stored in strSinseiUnit, and the function
' returns 0.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module basSetXML20433_1

    ''' <summary>
    ''' strFileLineData is only read here: cells 3 through 72 are used, except cell 13, and each
    ''' goes to one element path. strSinseiUnit is changed only on the success path. intSinSetNum is
    ''' counted from zero in effect, because both placement and the log add 1 to it.
    ''' </summary>
    Public Function SetXML20433_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        '********************************************************************************
        '関　数　名　：SetXML20433_1()
        '
        '機能　　　　：様式第5号（新）（申請書）「所定内時間の届出書」の要素値を設定
        '
        '返　り　値　：0       : 取込正常終了
        '　　　　　　：-1      : 異常終了
        '
        '備　　　考　：
        '********************************************************************************
        Dim strErr As Short
        ' strErr is named like a string but is a Short that starts at 0 and adds up every
        ' XMLItemWrite result. intRtn is reused for each helper's return, and the code below
        ' treats any nonzero value as failure.
        Dim intRtn As Short
        ' objNode is used only after XMLLoad and is the base against which every element path
        ' below is resolved.
        Dim objNode As MSXML2.IXMLDOMNode
        Dim strFileName As String
        Dim strXsdFile As String
        Dim strDataFile As String
        ' DOMDoc is created at declaration and the same object is later given to XMLSave, so edits
        ' made through objNode appear in the saved file.
        Dim DOMDoc As New MSXML2.DOMDocument60

        '初期化
        objNode = Nothing
        ' Every jump to the error label leaves this -1 in place; only the full success path
        ' replaces it with 0.
        SetXML20433_1 = -1

        ' The template path is built from the executable's directory; the template itself is never
        ' loaded or written, because all edits go to the copy.
        strXsdFile = My.Application.Info.DirectoryPath & "\XML\495000020433029975.xml"

        ' Each call starts its edits from the template's contents. With no On Error handler in
        ' this function, an exception from FileCopy reaches the caller instead of producing -1.
        Call FileCopy(strXsdFile, My.Application.Info.DirectoryPath & "\XML\495000020433029975_01.xml")

        ' This is the copy's destination path: the file that is loaded, edited, saved and passed
        ' on below.
        strDataFile = My.Application.Info.DirectoryPath & "\XML\495000020433029975_01.xml"

        ' The base node must be in place before any item write, which is why loading comes before
        ' every XMLItemWrite call.
        intRtn = XMLLoad(strDataFile, "DataRoot/A-250240-001_1", DOMDoc, objNode)

        If intRtn <> 0 Then
            'データ項目の取得が正常終了出来なかった場合、エラーログを出力し、return
            Call ErrLogMake(-42, intSinseiNum, "")
            ' A load failure logs code -42 and exits with -1 before any element is written, but
            ' the copied working file remains on disk.
            GoTo SetXML20433_1Err
        End If

        '要素項目の設定
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Every block follows one pattern. A cell that is empty or only spaces after Trim is
            ' skipped, so the template's element stays as it was. Otherwise the untrimmed value is
            ' passed as is. Example: cell 3 = " 1234 " is not blank, so " 1234 " with its spaces
            ' goes to 被保険者番号/被保険者番号4桁.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", objNode)
            ' Results are added, not checked one at a time, so later cells are still written after
            ' a failed one, and the pass/fail decision is made once after the last cell.
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Dates are split across separate cells (era, year, month, day), and each part is
            ' written on its own, so a partly filled date gives partly filled elements.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' Cells 14 to 28 form three groups of five (era, year, month, amount paid, days with
            ' reduced pay) for payment months 1, 2 and 3. Cell 13, between the office number and
            ' this block, is not read.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), "賃金支払状況/賃金支払状況_支給対象年月1/年号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), "賃金支払状況/賃金支払状況_支給対象年月1/年", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), "賃金支払状況/賃金支払状況_支給対象年月1/月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), "賃金支払状況/支給対象月に支払われた賃金額1", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), "賃金支払状況/賃金の減額のあった日数1", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), "賃金支払状況/賃金支払状況_支給対象年月2/年号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), "賃金支払状況/賃金支払状況_支給対象年月2/年", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), "賃金支払状況/賃金支払状況_支給対象年月2/月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), "賃金支払状況/支給対象月に支払われた賃金額2", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), "賃金支払状況/賃金の減額のあった日数2", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), "賃金支払状況/賃金支払状況_支給対象年月3/年号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), "賃金支払状況/賃金支払状況_支給対象年月3/年", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), "賃金支払状況/賃金支払状況_支給対象年月3/月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), "賃金支払状況/支給対象月に支払われた賃金額3", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), "賃金支払状況/賃金の減額のあった日数3", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            ' Cells 29 to 31 go to three top-level note elements, not under 賃金支払状況.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), "その他賃金に関する特記事項1", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), "その他賃金に関する特記事項2", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項3", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), "証明年月日/年号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), "証明年月日/年", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), "証明年月日/月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), "証明年月日/日", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), "事業所名_所在地", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), "事業所名_電話番号/市外局番", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), "事業所名_電話番号/市内局番", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), "事業所名_電話番号/加入者番号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), "事業主氏名", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), "申請年月日/年号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), "申請年月日/年", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), "申請年月日/月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), "申請年月日/日", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), "あて先", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), "申請者氏名_フリガナ", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(47), "申請者氏名", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            ' Cells 48 to 53 fill the 払渡希望金融機関 group. Cells 71 and 72 at the end also write into
            ' this group, under its ゆうちょ銀行 child.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), "払渡希望金融機関/金融機関フリガナ", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), "払渡希望金融機関/金融機関名", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), "払渡希望金融機関/本店支店区分", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), "払渡希望金融機関/金融機関コード", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(52), "払渡希望金融機関/店舗コード", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), "払渡希望金融機関/預金通帳の口座番号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            ' Cells 54 to 65 all go under 備考, one element per cell, in cell order.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), "備考/賃金締切日", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), "備考/賃金支払日_当翌月", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), "備考/賃金支払日", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), "備考/賃金形態_月日時間給", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), "備考/賃金形態_その他", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), "備考/所定労働日数_5欄", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), "備考/所定労働日数_9欄", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), "備考/所定労働日数_13欄", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(62), "備考/通勤手当の有無", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), "備考/通勤手当の期間", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), "備考/通勤手当の期間_その他", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), "備考/備考_申請者", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), "社会保険労務士記載欄/作成年月日_提出代行者", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(67), "社会保険労務士記載欄/氏名", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            ' Paths can be three levels deep. XMLItemWrite receives the whole slash-separated path
            ' relative to objNode.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(68), "社会保険労務士記載欄/電話番号/市外局番", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(69), "社会保険労務士記載欄/電話番号/市内局番", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(70), "社会保険労務士記載欄/電話番号/加入者番号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            ' The order of writes only affects which element receives a value, because each path
            ' names its own element.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(71), "払渡希望金融機関/ゆうちょ銀行/記号番号", objNode)
            strErr = strErr + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(72), "払渡希望金融機関/ゆうちょ銀行/口座番号", objNode)
            strErr = strErr + intRtn
        End If

        ' Only the total is checked. A line whose cells are all blank leaves strErr at 0, so it
        ' passes and saves the template's contents unchanged.
        If strErr <> 0 Then
            '要素にデータが設定出来なかった場合、エラーログを出力し、return
            Call ErrLogMake(-40, intSinseiNum, "")
            ' References are released before the jump because the error label runs no cleanup of
            ' its own.
            objNode = Nothing
            DOMDoc = Nothing
            GoTo SetXML20433_1Err
        End If

        ' The save writes DOMDoc back to the working file path only after every cell has been
        ' handled and the total check has passed.
        intRtn = XMLSave(strDataFile, DOMDoc)

        If intRtn <> 0 Then
            ' A save failure logs code -46 and exits with -1; the working file keeps whatever was
            ' last written to disk.
            Call ErrLogMake(-46, intSinseiNum, "")
            objNode = Nothing
            DOMDoc = Nothing
            GoTo SetXML20433_1Err
        End If

        ' The file name is taken from the full working path. The same name is passed to
        ' AppointSetFolder and then stored in strSinseiUnit, so the two match.
        strFileName = GetFileName(strDataFile)

        ' Adding 1 turns the set index into the set number used for placement. The log message
        ' below uses the same number.
        intRtn = AppointSetFolder(strDataFile, intSinSetNum + 1, strFileName)

        If intRtn <> 0 Then
            ' A placement failure logs code -41 and exits with -1 before strSinseiUnit is updated,
            ' so the caller's unit keeps its previous file name.
            Call ErrLogMake(-41, intSinseiNum, "")
            objNode = Nothing
            DOMDoc = Nothing
            GoTo SetXML20433_1Err
        End If

        '申請書ファイル名と添付書類の紐付け
        strSinseiUnit.strSinseiFileName = strFileName

        ' Example: intSinSetNum = 2 logs "3 セット目 申請書ファイル作成 完了!".
        Call GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' The COM references are released on the success path too, before the return value is set.
        objNode = Nothing
        DOMDoc = Nothing

        ' 0 is set only after the save, the placement and the recorded name have all succeeded.
        SetXML20433_1 = 0

        Exit Function

' The label is reached only by GoTo and falls straight through to End Function, returning the -1
' set at the start.
SetXML20433_1Err:

    End Function
End Module
