' Builds one application-form XML file from a single input row and places it in the folder for its
' set. The code copies a fixed template in the application's XML folder to a working file, loads
' that copy, and writes each non-blank cell of strFileLineData.strFileCellData into its element.
' It then checks the combined write status, saves the copy, and passes it to
' basIkkatuRun.AppointSetFolder. The steps must run in this order because each one works on what
' the step before it produced, either in the DOM or on disk. Each failing stage logs its own code
' through basErrLogMake, together with basIkkatuRun.intSinseiNum, and leaves the result at -1.
' Only a run that passes every stage returns 0 and records the file name in strSinseiUnit.
Option Strict Off
Option Explicit On

Module basSetXML20457_1

    '申請書XML作成（被保険者）
    Public Function SetXML20457_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                           ByVal intSinSetNum As Short, _
                                           ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' Running total of every item write's status, starting from the Short default of 0. It is
        ' checked once, after the last write, so one failing item does not stop the writes after
        ' it.
        Dim shtRtn As Short

        ' Holds the status of whichever helper ran last. The load, each write, the save and the
        ' folder step all reuse it, so it must be read right after the call that set it.
        Dim shtError As Short

        ' Node handed back by XMLLoad. Every item path written below is resolved against it.
        Dim udtIXMLDOMNode As MSXML2.IXMLDOMNode

        ' Created with New at declaration, so the document object already exists when XMLLoad is
        ' given it to fill.
        Dim domDoc As New MSXML2.DOMDocument60

        Dim strSourcePath As String

        Dim strCopyPath As String

        Dim strSaveFileName As String

        ' Set only when cell 107 or cell 108 is non-blank. It then holds the decoded, joined value
        ' written as 個人番号.
        Dim strMyNo As String

        udtIXMLDOMNode = Nothing

        ' Preset to failure so that every Exit Function before the end reports -1 without setting
        ' it again. The last statement is the only place that changes it to 0.
        SetXML20457_1 = -1


        ' The template file is only ever a copy source. All loading, editing and saving below work
        ' on the _01 copy, so the template keeps its original content from call to call.
        strSourcePath = My.Application.Info.DirectoryPath & "\XML\495000020457030003.xml"
        'XMLテンプレを複製
        FileCopy(strSourcePath, My.Application.Info.DirectoryPath & "\XML\495000020457030003_01.xml")

        ' Must be the same literal as the FileCopy destination above, or the load would open a
        ' different file from the one just copied. Every call uses this one path. FileCopy
        ' therefore overwrites whatever an earlier row left there with a fresh template before it
        ' is edited.
        strCopyPath = My.Application.Info.DirectoryPath & "\XML\495000020457030003_01.xml"

        ' Loads the copy into domDoc and selects the DataRoot/A-250075-007_1 node into
        ' udtIXMLDOMNode. A nonzero status is treated as failure.
        shtError = basXMLAccess.XMLLoad(strCopyPath, "DataRoot/A-250075-007_1", domDoc, udtIXMLDOMNode)
        If shtError <> 0 Then '失敗時
            ' Logs code -42 and returns -1 before any cell is read. The copy on disk keeps the
            ' plain template content.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        '---------------------------------------------
        'データがある時は一社毎のTXT読込項目をXMLへ反映

        'Ｐ11　被保険者番号/被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", udtIXMLDOMNode)
            ' Adds this write's status to the total instead of exiting. For example, if this write
            ' returned 1 and every later one returned 0, shtRtn would end at 1, all remaining
            ' cells would still be written, and the check after the last write would reject the
            ' file.
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者番号/被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者番号/被保険者番号CD
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　資格取得年月日/年号
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Only this date carries an era cell (年号), at index 6. The later dates in the row are
            ' split into year, month and day cells without one.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　資格取得年月日/年
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　資格取得年月日/月
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　資格取得年月日/日
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業所番号/事業所番号4桁
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            ' The office number uses the same three-part split as the insured number at cells 3–5:
            ' a 4-digit part, a 6-digit part and a check part, at cells 10–12.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業所番号/事業所番号6桁
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業所番号/事業所番号CD
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　育児休業開始年月日/年
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' Cell 13 is not read anywhere in this function. This date therefore starts at 14, and
            ' cell 17 is skipped again before the next date at 18–20.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "育児休業開始年月日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　育児休業開始年月日/月
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "育児休業開始年月日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　育児休業開始年月日/日
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "育児休業開始年月日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　出産年月日/年
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "出産年月日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　出産年月日/月
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), "出産年月日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　出産年月日/日
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "出産年月日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の住所_郵便番号/配達局番号
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            ' Cells 21–28 hold the insured person's contact data. The postal code is split into
            ' two cells, followed by three address-text cells and a phone number split into area,
            ' exchange and subscriber parts.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "被保険者の住所_郵便番号/配達局番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の住所_郵便番号/町域番号
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "被保険者の住所_郵便番号/町域番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の住所_漢字_市区郡及び町村名
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), "被保険者の住所_漢字_市区郡及び町村名", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の住所_漢字_丁目_番地
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者の住所_漢字_丁目_番地", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の住所_漢字_アパート_マンション名等
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "被保険者の住所_漢字_アパート_マンション名等", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "被保険者の電話番号/市外局番", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), "被保険者の電話番号/市内局番", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　被保険者の電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), "被保険者の電話番号/加入者番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間1/支給単位期間1_初日/年
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' Cell 29 is not read. Each payment period takes seven cells: start year, month and
            ' day, end month and day (there is no end-year item), days worked, and wages. Period 1
            ' sits at 30–36 and period 2 is shifted by 8 to 38–44. For example, period 2's start
            ' month is 31 + 8 = 39.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), "支給単位期間1/支給単位期間1_初日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間1/支給単位期間1_初日/月
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), "支給単位期間1/支給単位期間1_初日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間1/支給単位期間1_初日/日
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "支給単位期間1/支給単位期間1_初日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間1/支給単位期間1_末日/月
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "支給単位期間1/支給単位期間1_末日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間1/支給単位期間1_末日/日
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "支給単位期間1/支給単位期間1_末日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　就業日数1
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "就業日数1", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支払われた賃金額1
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "支払われた賃金額1", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間2/支給単位期間2_初日/年
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            ' The same seven-cell layout as period 1, shifted by 8 indexes, with cell 37 left
            ' unread between the two periods.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "支給単位期間2/支給単位期間2_初日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間2/支給単位期間2_初日/月
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), "支給単位期間2/支給単位期間2_初日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間2/支給単位期間2_初日/日
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), "支給単位期間2/支給単位期間2_初日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間2/支給単位期間2_末日/月
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), "支給単位期間2/支給単位期間2_末日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給単位期間2/支給単位期間2_末日/日
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), "支給単位期間2/支給単位期間2_末日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　就業日数2
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), "就業日数2", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支払われた賃金額2
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), "支払われた賃金額2", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　最終支給単位期間/支給単位期間3_初日/年
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            ' The third period is shifted by a further 8 to cells 46–52, with cell 45 unread. Its
            ' group element is named 最終支給単位期間 while the child items keep the 3 suffix.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), "最終支給単位期間/支給単位期間3_初日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　最終支給単位期間/支給単位期間3_初日/月
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), "最終支給単位期間/支給単位期間3_初日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　最終支給単位期間/支給単位期間3_初日/日
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "最終支給単位期間/支給単位期間3_初日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　最終支給単位期間/支給単位期間3_末日/月
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(49), "最終支給単位期間/支給単位期間3_末日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　最終支給単位期間/支給単位期間3_末日/日
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(50), "最終支給単位期間/支給単位期間3_末日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　就業日数3
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "就業日数3", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支払われた賃金額3
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), "支払われた賃金額3", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　職場復帰年月日_申請/年
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            ' Cell 53 is not read. The return-to-work date takes cells 54–56.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "職場復帰年月日_申請/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　職場復帰年月日_申請/月
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "職場復帰年月日_申請/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　職場復帰年月日_申請/日
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "職場復帰年月日_申請/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給対象期間延長事由_期間/事由
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            ' The reason is at cell 57, and cell 58 is not read. The extension period at 59–63
            ' uses the same start year/month/day and end month/day shape as the payment periods.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), "支給対象期間延長事由_期間/事由", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給対象期間延長事由_期間/延長期間_初日/年
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), "支給対象期間延長事由_期間/延長期間_初日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給対象期間延長事由_期間/延長期間_初日/月
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), "支給対象期間延長事由_期間/延長期間_初日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給対象期間延長事由_期間/延長期間_初日/日
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), "支給対象期間延長事由_期間/延長期間_初日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給対象期間延長事由_期間/延長期間_末日/月
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), "支給対象期間延長事由_期間/延長期間_末日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　支給対象期間延長事由_期間/延長期間_末日/日
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "支給対象期間延長事由_期間/延長期間_末日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　配偶者育休取得
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            ' Cells 64–67 cover the spouse. The flag comes first, then the spouse's number split
            ' into the same 4-digit, 6-digit and check parts as cells 3–5.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "配偶者育休取得", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　配偶者の被保険者番号/配偶者の被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "配偶者の被保険者番号/配偶者の被保険者番号4桁", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　配偶者の被保険者番号/配偶者の被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(66), "配偶者の被保険者番号/配偶者の被保険者番号6桁", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　配偶者の被保険者番号/配偶者の被保険者番号CD
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), "配偶者の被保険者番号/配偶者の被保険者番号CD", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If


        'Ｐ11　事業主証明欄/事業主証明年月日/年
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            ' Cell 68 is not read. The employer certification takes cells 69–76: a date in three
            ' cells, the office location, a three-part phone number and the employer name.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), "事業主証明欄/事業主証明年月日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業主証明年月日/月
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), "事業主証明欄/事業主証明年月日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業主証明年月日/日
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), "事業主証明欄/事業主証明年月日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業所名_所在地
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(72), "事業主証明欄/事業所名_所在地", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業所名_電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(73), "事業主証明欄/事業所名_電話番号/市外局番", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業所名_電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(74), "事業主証明欄/事業所名_電話番号/市内局番", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業所名_電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(75), "事業主証明欄/事業所名_電話番号/加入者番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　事業主証明欄/事業主氏名
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(76), "事業主証明欄/事業主氏名", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　申請欄/申請年月日/年
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            ' Cell 77 is not read. The application section takes cells 78–83: a date in three
            ' cells, the addressee, and the applicant's name in phonetic and written form.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(78), "申請欄/申請年月日/年", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　申請欄/申請年月日/月
        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(79), "申請欄/申請年月日/月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　申請欄/申請年月日/日
        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(80), "申請欄/申請年月日/日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　申請欄/あて先
        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(81), "申請欄/あて先", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　申請欄/申請者氏名_フリガナ
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(82), "申請欄/申請者氏名_フリガナ", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　申請欄/申請者氏名
        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(83), "申請欄/申請者氏名", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If


        'Ｐ11　払渡希望金融機関/金融機関フリガナ
        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            ' Payee bank details take cells 84–89, the notes section 90–96 and the preparer
            ' section 97–101. From here the cells run with no gaps through index 108.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(84), "払渡希望金融機関/金融機関フリガナ", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/金融機関名
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(85), "払渡希望金融機関/金融機関名", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/本店支店区分
        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(86), "払渡希望金融機関/本店支店区分", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/金融機関コード
        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(87), "払渡希望金融機関/金融機関コード", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/店舗コード
        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(88), "払渡希望金融機関/店舗コード", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/預金通帳の口座番号
        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(89), "払渡希望金融機関/預金通帳の口座番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/賃金締切日
        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(90), "備考欄/賃金締切日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/賃金支払日_当翌月
        If Trim(strFileLineData.strFileCellData(91)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(91), "備考欄/賃金支払日_当翌月", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/賃金支払日
        If Trim(strFileLineData.strFileCellData(92)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(92), "備考欄/賃金支払日", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/通勤手当の有無
        If Trim(strFileLineData.strFileCellData(93)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(93), "備考欄/通勤手当の有無", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/通勤手当の期間
        If Trim(strFileLineData.strFileCellData(94)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(94), "備考欄/通勤手当の期間", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/通勤手当の期間_その他
        If Trim(strFileLineData.strFileCellData(95)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(95), "備考欄/通勤手当の期間_その他", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　備考欄/備考
        If Trim(strFileLineData.strFileCellData(96)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(96), "備考欄/備考", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　社会保険労務士記載欄/作成年月日_提出代行者_事務代理者
        If Trim(strFileLineData.strFileCellData(97)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(97), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　社会保険労務士記載欄/社会保険労務士_氏名
        If Trim(strFileLineData.strFileCellData(98)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(98), "社会保険労務士記載欄/社会保険労務士_氏名", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　社会保険労務士記載欄/電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(99)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(99), "社会保険労務士記載欄/電話番号/市外局番", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　社会保険労務士記載欄/電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(100)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(100), "社会保険労務士記載欄/電話番号/市内局番", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　社会保険労務士記載欄/電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(101)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(101), "社会保険労務士記載欄/電話番号/加入者番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　就業時間1
        If Trim(strFileLineData.strFileCellData(102)) <> "" Then
            ' The working-hours items for periods 1–3 come from cells 102–104, not from the period
            ' blocks at 30–52. Each value's source cell is fixed by index alone, not by which
            ' period it belongs to.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(102), "就業時間1", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　就業時間2
        If Trim(strFileLineData.strFileCellData(103)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(103), "就業時間2", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　就業時間3
        If Trim(strFileLineData.strFileCellData(104)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(104), "就業時間3", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/ゆうちょ銀行/記号番号
        If Trim(strFileLineData.strFileCellData(105)) <> "" Then
            ' These two bank items at 105 and 106 sit under their own nested group within
            ' 払渡希望金融機関. They are written separately from the bank fields at 84–89.
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(105), "払渡希望金融機関/ゆうちょ銀行/記号番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        'Ｐ11　払渡希望金融機関/ゆうちょ銀行/口座番号
        If Trim(strFileLineData.strFileCellData(106)) <> "" Then
            shtError = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(106), "払渡希望金融機関/ゆうちょ銀行/口座番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If


        'マイナンバー'''''''''''''''''''''''''''''''''''''''''''''
        If Trim(strFileLineData.strFileCellData(107)) <> "" Or _
           Trim(strFileLineData.strFileCellData(108)) <> "" Then
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(107)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(108))
            ' Written as the single item 個人番号, directly under the node selected at load time. Its
            ' status joins the same total as every other item.
            shtError = basXMLAccess.XMLItemWrite(strMyNo, "個人番号", udtIXMLDOMNode)
            shtRtn = shtRtn + shtError
        End If

        ' The single check covering every item write above. On failure the code logs -40 and
        ' returns -1 without calling XMLSave. The copy on disk is never changed by the in-memory
        ' edits and keeps the plain template content.
        If 0 <> shtRtn Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")

            ' Clears the node and the document before leaving. Each later exit path repeats the
            ' same release, as does the success path.
            udtIXMLDOMNode = Nothing
            domDoc = Nothing

            Exit Function
        End If

        ' Overwrites the working copy with the filled document. This is reached only after every
        ' write reported success.
        shtError = basXMLAccess.XMLSave(strCopyPath, domDoc)
        If shtError <> 0 Then
            ' A save failure logs -46, so it can be told apart from the write failure at -40 and
            ' the load failure at -42.
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            udtIXMLDOMNode = Nothing
            domDoc = Nothing

            Exit Function
        End If

        '保存パス取得
        strSaveFileName = basIkkatuRun.GetFileName(strCopyPath)
        ' The file name taken from the copy path goes to the folder step together with that path
        ' and the one-based set number. For example, intSinSetNum = 2 is passed as set 3.
        shtError = basIkkatuRun.AppointSetFolder(strCopyPath, intSinSetNum + 1, strSaveFileName)

        If shtError <> 0 Then
            ' A placement failure logs -41 and returns -1 before strSinseiUnit is touched, so the
            ' caller gets no file name for this set.
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            udtIXMLDOMNode = Nothing
            domDoc = Nothing

            Exit Function
        End If

        '処理結果ログ
        strSinseiUnit.strSinseiFileName = strSaveFileName
        ' The file name was recorded in strSinseiUnit just before this line, and only after save
        ' and placement both succeeded. The log uses the same one-based count as the folder step,
        ' so intSinSetNum = 0 prints "1 セット目 申請書ファイル作成 完了!".
        basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
        udtIXMLDOMNode = Nothing
        domDoc = Nothing

        ' The only assignment of 0, reached only after load, every item write, the save and the
        ' placement have all reported success.
        SetXML20457_1 = 0

    End Function

End Module
