''' <summary>
''' Fills one application-form XML from one parsed input row and files the result for a numbered
''' set. A fixed template under the application's XML folder is copied to a fixed working file,
''' which is loaded and positioned on the DataRoot/A-250075-007_1 node. Each non-blank cell of the
''' row is written to a child path under that node. The per-item results are summed, and a nonzero
''' total abandons the file. Otherwise the document is saved, a file name is derived, and the file
''' is handed to the set-folder step. Failures are logged through ErrLogMake with a stage code, and
''' only a full pass returns 0.
''' </summary>
Module basSetXML20376_1
    ''' <summary>
    ''' strFileLineData supplies the cell values, and each item reads a fixed index into
    ''' strFileCellData. intSinSetNum is zero-based, and 1 is added wherever it is passed on or
    ''' logged. strSinseiUnit is ByRef so the caller gets back the generated file name, which is set
    ''' only on success. The function returns -1 from every early exit and 0 only after the folder
    ''' step succeeds.
    ''' </summary>
    Public Function SetXML20376_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' ===============================================================================
        '   機能      :XMLの入力域に書込む
        '
        '   返り値    :0=正常 -1=異常
        '
        '   機能説明  :なし
        '
        '   備考      :なし
        '
        '   更新履歴  :2007/06/29
        ' ===============================================================================

        Dim ret As Short
        ' Holds the result of the latest XMLItemWrite call before it is added into ret.
        Dim wrk As Short

        ' Created fresh on each call, so no XML state carries over from a previous row or set.
        Dim xmlDom As New MSXML2.DOMDocument60
        ' Set by XMLLoad to the DataRoot/A-250075-007_1 node, which is the base for every relative
        ' item path written below.
        Dim xmlNode As MSXML2.IXMLDOMNode
        Dim intLoop As Short
        Dim strXMLTemp As String
        Dim strXMLFileName As String

        Dim strFileName As String
        Dim strCopyName As String

        ' Starts as Nothing so a failed load leaves no stale node reference.
        xmlNode = Nothing

        ' The failure value is set first, so every Exit Function below returns -1 without
        ' assigning it again. The value changes to 0 only on the last line.
        SetXML20376_1 = -1
        ' The template path is fixed and built from the executable's folder, so the program
        ' depends on the XML subfolder sitting next to it.
        strXMLTemp = My.Application.Info.DirectoryPath & "\XML\495000020376029912.xml"

        ' The template is copied to a working file before it is edited. The template itself stays
        ' untouched. Each call also overwrites the same working path, so every set starts from
        ' clean template content and not from the previous row's values.
        FileCopy(strXMLTemp, My.Application.Info.DirectoryPath & "\XML\495000020376029912_01.xml")
        ' All later load, save, naming and folder steps use this working copy, never the template.
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\495000020376029912_01.xml"

        'ＸＭＬファイルをロード
        ret = basXMLAccess.XMLLoad(strXMLFileName, "DataRoot/A-250075-007_1", xmlDom, xmlNode)
        ' ret is 0 on success. Any other value logs code -42 and returns -1 before anything is
        ' written.
        If ret <> 0 Then
            Call ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        'ＸＭＬ項目へ書き込む
        '被保険者番号/被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Every item follows the same pattern: blank or whitespace-only cells are skipped, so
            ' the template's existing value at that path is kept. Otherwise the untrimmed cell
            ' text is written to the path under xmlNode. Trim is used only for the emptiness test.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", xmlNode)
            ' ret is still 0 from the load, so it becomes the sum of the item results. For
            ' example, if every write returns 0 the total stays 0 and the save runs. If any write
            ' returns a nonzero value, the total is nonzero unless nonzero results cancel out.
            ret += wrk
        End If
        '被保険者番号/被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", xmlNode)
            ret += wrk
        End If
        '被保険者番号/被保険者番号CD
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", xmlNode)
            ret += wrk
        End If
        '資格取得年月日/年号
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Dates are stored as separate era, year, month and day children. Each part is written
            ' independently, so a row can fill some parts of a date and leave others at the
            ' template value.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", xmlNode)
            ret += wrk
        End If
        '資格取得年月日/年
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", xmlNode)
            ret += wrk
        End If
        '資格取得年月日/月
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", xmlNode)
            ret += wrk
        End If
        '資格取得年月日/日
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", xmlNode)
            ret += wrk
        End If
        '事業所番号/事業所番号4桁
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            ' Cell 13 is not read. The index sequence jumps from 12 to 14 here, and the same kind
            ' of jump happens at several later groups.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", xmlNode)
            ret += wrk
        End If
        '事業所番号/事業所番号6桁
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", xmlNode)
            ret += wrk
        End If
        '事業所番号/事業所番号CD
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", xmlNode)
            ret += wrk
        End If
        '育児休業開始年月日/年
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' The leave-start date has year, month and day items but no era item, unlike the
            ' qualification date above.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(14), "育児休業開始年月日/年", xmlNode)
            ret += wrk
        End If
        '育児休業開始年月日/月
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(15), "育児休業開始年月日/月", xmlNode)
            ret += wrk
        End If
        '育児休業開始年月日/日
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(16), "育児休業開始年月日/日", xmlNode)
            ret += wrk
        End If
        '出産年月日/年
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            ' Cell 17 is skipped between the leave-start date and the birth date.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(18), "出産年月日/年", xmlNode)
            ret += wrk
        End If
        '出産年月日/月
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(19), "出産年月日/月", xmlNode)
            ret += wrk
        End If
        '出産年月日/日
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(20), "出産年月日/日", xmlNode)
            ret += wrk
        End If
        '被保険者の住所_郵便番号/配達局番号
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            ' The postal code is split into two children under one parent, each filled from its
            ' own cell.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(21), "被保険者の住所_郵便番号/配達局番号", xmlNode)
            ret += wrk
        End If
        '被保険者の住所_郵便番号/町域番号
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(22), "被保険者の住所_郵便番号/町域番号", xmlNode)
            ret += wrk
        End If
        '被保険者の住所_漢字_市区郡及び町村名
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            ' These address items use underscores in a single element name and not a slash, so
            ' they are direct children of xmlNode and not nested paths.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(23), "被保険者の住所_漢字_市区郡及び町村名", xmlNode)
            ret += wrk
        End If
        '被保険者の住所_漢字_丁目_番地
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者の住所_漢字_丁目_番地", xmlNode)
            ret += wrk
        End If
        '被保険者の住所_漢字_アパート_マンション名等
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(25), "被保険者の住所_漢字_アパート_マンション名等", xmlNode)
            ret += wrk
        End If
        '被保険者の電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            ' Phone numbers are written as three separate parts from cells 26 to 28.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(26), "被保険者の電話番号/市外局番", xmlNode)
            ret += wrk
        End If
        '被保険者の電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(27), "被保険者の電話番号/市内局番", xmlNode)
            ret += wrk
        End If
        '被保険者の電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(28), "被保険者の電話番号/加入者番号", xmlNode)
            ret += wrk
        End If
        '支給単位期間1/支給単位期間1_初日/年
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' Cell 29 is skipped. Each payment period block starts with the first day's year,
            ' month and day.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(30), "支給単位期間1/支給単位期間1_初日/年", xmlNode)
            ret += wrk
        End If
        '支給単位期間1/支給単位期間1_初日/月
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(31), "支給単位期間1/支給単位期間1_初日/月", xmlNode)
            ret += wrk
        End If
        '支給単位期間1/支給単位期間1_初日/日
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(32), "支給単位期間1/支給単位期間1_初日/日", xmlNode)
            ret += wrk
        End If
        '支給単位期間1/支給単位期間1_末日/月
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            ' The period end has month and day items only, and no year cell is written for it. The
            ' same holds for the second, final and extension periods below.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(33), "支給単位期間1/支給単位期間1_末日/月", xmlNode)
            ret += wrk
        End If
        '支給単位期間1/支給単位期間1_末日/日
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(34), "支給単位期間1/支給単位期間1_末日/日", xmlNode)
            ret += wrk
        End If
        '就業日数1
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            ' Worked days and wages are top-level items numbered per period, not nested under the
            ' period element.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(35), "就業日数1", xmlNode)
            ret += wrk
        End If
        '支払われた賃金額1
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(36), "支払われた賃金額1", xmlNode)
            ret += wrk
        End If
        '支給単位期間2/支給単位期間2_初日/年
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            ' The second period repeats the first one's layout. Cell 37 is skipped, and the block
            ' shifts by eight cells from the first period (30 to 38).
            wrk = XMLItemWrite(strFileLineData.strFileCellData(38), "支給単位期間2/支給単位期間2_初日/年", xmlNode)
            ret += wrk
        End If
        '支給単位期間2/支給単位期間2_初日/月
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(39), "支給単位期間2/支給単位期間2_初日/月", xmlNode)
            ret += wrk
        End If
        '支給単位期間2/支給単位期間2_初日/日
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(40), "支給単位期間2/支給単位期間2_初日/日", xmlNode)
            ret += wrk
        End If
        '支給単位期間2/支給単位期間2_末日/月
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(41), "支給単位期間2/支給単位期間2_末日/月", xmlNode)
            ret += wrk
        End If
        '支給単位期間2/支給単位期間2_末日/日
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(42), "支給単位期間2/支給単位期間2_末日/日", xmlNode)
            ret += wrk
        End If
        '就業日数2
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(43), "就業日数2", xmlNode)
            ret += wrk
        End If
        '支払われた賃金額2
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(44), "支払われた賃金額2", xmlNode)
            ret += wrk
        End If
        '最終支給単位期間/支給単位期間3_初日/年
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            ' The final period uses the parent name 最終支給単位期間 with child names numbered 3, and
            ' reads from cell 46 after skipping 45.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(46), "最終支給単位期間/支給単位期間3_初日/年", xmlNode)
            ret += wrk
        End If
        '最終支給単位期間/支給単位期間3_初日/月
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(47), "最終支給単位期間/支給単位期間3_初日/月", xmlNode)
            ret += wrk
        End If
        '最終支給単位期間/支給単位期間3_初日/日
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(48), "最終支給単位期間/支給単位期間3_初日/日", xmlNode)
            ret += wrk
        End If
        '最終支給単位期間/支給単位期間3_末日/月
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(49), "最終支給単位期間/支給単位期間3_末日/月", xmlNode)
            ret += wrk
        End If
        '最終支給単位期間/支給単位期間3_末日/日
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(50), "最終支給単位期間/支給単位期間3_末日/日", xmlNode)
            ret += wrk
        End If
        '就業日数3
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(51), "就業日数3", xmlNode)
            ret += wrk
        End If
        '支払われた賃金額3
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(52), "支払われた賃金額3", xmlNode)
            ret += wrk
        End If
        '職場復帰年月日_申請/年
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            ' Cell 53 is skipped before the return-to-work date in cells 54 to 56.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(54), "職場復帰年月日_申請/年", xmlNode)
            ret += wrk
        End If
        '職場復帰年月日_申請/月
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(55), "職場復帰年月日_申請/月", xmlNode)
            ret += wrk
        End If
        '職場復帰年月日_申請/日
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(56), "職場復帰年月日_申請/日", xmlNode)
            ret += wrk
        End If
        '支給対象期間延長事由_期間/事由
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            ' The reason is written from cell 57. The extension period then starts at cell 59, so
            ' cell 58 is not read.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(57), "支給対象期間延長事由_期間/事由", xmlNode)
            ret += wrk
        End If
        '支給対象期間延長事由_期間/延長期間_初日/年
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(59), "支給対象期間延長事由_期間/延長期間_初日/年", xmlNode)
            ret += wrk
        End If
        '支給対象期間延長事由_期間/延長期間_初日/月
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(60), "支給対象期間延長事由_期間/延長期間_初日/月", xmlNode)
            ret += wrk
        End If
        '支給対象期間延長事由_期間/延長期間_初日/日
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(61), "支給対象期間延長事由_期間/延長期間_初日/日", xmlNode)
            ret += wrk
        End If
        '支給対象期間延長事由_期間/延長期間_末日/月
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(62), "支給対象期間延長事由_期間/延長期間_末日/月", xmlNode)
            ret += wrk
        End If
        '支給対象期間延長事由_期間/延長期間_末日/日
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(63), "支給対象期間延長事由_期間/延長期間_末日/日", xmlNode)
            ret += wrk
        End If
        '配偶者育休取得
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            ' The spouse's-leave item sits directly under xmlNode, with the spouse's insured
            ' number in three parts after it.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(64), "配偶者育休取得", xmlNode)
            ret += wrk
        End If
        '配偶者の被保険者番号/配偶者の被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(65), "配偶者の被保険者番号/配偶者の被保険者番号4桁", xmlNode)
            ret += wrk
        End If
        '配偶者の被保険者番号/配偶者の被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(66), "配偶者の被保険者番号/配偶者の被保険者番号6桁", xmlNode)
            ret += wrk
        End If
        '配偶者の被保険者番号/配偶者の被保険者番号CD
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(67), "配偶者の被保険者番号/配偶者の被保険者番号CD", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業主証明年月日/年
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            ' Cell 68 is skipped. The employer certification group uses three-level paths for its
            ' date and phone parts.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(69), "事業主証明欄/事業主証明年月日/年", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業主証明年月日/月
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(70), "事業主証明欄/事業主証明年月日/月", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業主証明年月日/日
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(71), "事業主証明欄/事業主証明年月日/日", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業所名_所在地
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            ' Here the underscore joins two words inside one element name under 事業主証明欄, unlike the
            ' slash-separated phone children below it.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(72), "事業主証明欄/事業所名_所在地", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業所名_電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(73), "事業主証明欄/事業所名_電話番号/市外局番", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業所名_電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(74), "事業主証明欄/事業所名_電話番号/市内局番", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業所名_電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(75), "事業主証明欄/事業所名_電話番号/加入者番号", xmlNode)
            ret += wrk
        End If
        '事業主証明欄/事業主氏名
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(76), "事業主証明欄/事業主氏名", xmlNode)
            ret += wrk
        End If
        '申請欄/申請年月日/年
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            ' Cell 77 is skipped. The application group from cells 78 to 83 covers date, addressee
            ' and applicant name.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(78), "申請欄/申請年月日/年", xmlNode)
            ret += wrk
        End If
        '申請欄/申請年月日/月
        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(79), "申請欄/申請年月日/月", xmlNode)
            ret += wrk
        End If
        '申請欄/申請年月日/日
        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(80), "申請欄/申請年月日/日", xmlNode)
            ret += wrk
        End If
        '申請欄/あて先
        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(81), "申請欄/あて先", xmlNode)
            ret += wrk
        End If
        '申請欄/申請者氏名_フリガナ
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(82), "申請欄/申請者氏名_フリガナ", xmlNode)
            ret += wrk
        End If
        '申請欄/申請者氏名
        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(83), "申請欄/申請者氏名", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/金融機関フリガナ
        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            ' The bank items from cells 84 to 89 share one parent. The postal-bank fields for the
            ' same parent are written much later, from cells 105 and 106.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(84), "払渡希望金融機関/金融機関フリガナ", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/金融機関名
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(85), "払渡希望金融機関/金融機関名", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/本店支店区分
        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(86), "払渡希望金融機関/本店支店区分", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/金融機関コード
        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(87), "払渡希望金融機関/金融機関コード", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/店舗コード
        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(88), "払渡希望金融機関/店舗コード", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/預金通帳の口座番号
        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(89), "払渡希望金融機関/預金通帳の口座番号", xmlNode)
            ret += wrk
        End If
        '備考欄/賃金締切日
        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            ' The remarks group covers cells 90 to 96 with no gaps.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(90), "備考欄/賃金締切日", xmlNode)
            ret += wrk
        End If
        '備考欄/賃金支払日_当翌月
        If Trim(strFileLineData.strFileCellData(91)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(91), "備考欄/賃金支払日_当翌月", xmlNode)
            ret += wrk
        End If
        '備考欄/賃金支払日
        If Trim(strFileLineData.strFileCellData(92)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(92), "備考欄/賃金支払日", xmlNode)
            ret += wrk
        End If
        '備考欄/通勤手当の有無
        If Trim(strFileLineData.strFileCellData(93)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(93), "備考欄/通勤手当の有無", xmlNode)
            ret += wrk
        End If
        '備考欄/通勤手当の期間
        If Trim(strFileLineData.strFileCellData(94)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(94), "備考欄/通勤手当の期間", xmlNode)
            ret += wrk
        End If
        '備考欄/通勤手当の期間_その他
        If Trim(strFileLineData.strFileCellData(95)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(95), "備考欄/通勤手当の期間_その他", xmlNode)
            ret += wrk
        End If
        '備考欄/備考
        If Trim(strFileLineData.strFileCellData(96)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(96), "備考欄/備考", xmlNode)
            ret += wrk
        End If
        '社会保険労務士記載欄/作成年月日_提出代行者_事務代理者
        If Trim(strFileLineData.strFileCellData(97)) <> "" Then
            ' The labour-consultant group covers cells 97 to 101.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(97), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", xmlNode)
            ret += wrk
        End If
        '社会保険労務士記載欄/社会保険労務士_氏名
        If Trim(strFileLineData.strFileCellData(98)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(98), "社会保険労務士記載欄/社会保険労務士_氏名", xmlNode)
            ret += wrk
        End If
        '社会保険労務士記載欄/電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(99)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(99), "社会保険労務士記載欄/電話番号/市外局番", xmlNode)
            ret += wrk
        End If
        '社会保険労務士記載欄/電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(100)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(100), "社会保険労務士記載欄/電話番号/市内局番", xmlNode)
            ret += wrk
        End If
        '社会保険労務士記載欄/電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(101)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(101), "社会保険労務士記載欄/電話番号/加入者番号", xmlNode)
            ret += wrk
        End If
        '就業時間1
        If Trim(strFileLineData.strFileCellData(102)) <> "" Then
            ' The working hours for the three periods come from cells 102 to 104, after all
            ' grouped sections, and not beside the matching worked days.
            wrk = XMLItemWrite(strFileLineData.strFileCellData(102), "就業時間1", xmlNode)
            ret += wrk
        End If
        '就業時間2
        If Trim(strFileLineData.strFileCellData(103)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(103), "就業時間2", xmlNode)
            ret += wrk
        End If
        '就業時間3
        If Trim(strFileLineData.strFileCellData(104)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(104), "就業時間3", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/ゆうちょ銀行/記号番号
        If Trim(strFileLineData.strFileCellData(105)) <> "" Then
            ' These two postal-bank items are three-level paths under the bank parent and are the
            ' last cells read (105 and 106).
            wrk = XMLItemWrite(strFileLineData.strFileCellData(105), "払渡希望金融機関/ゆうちょ銀行/記号番号", xmlNode)
            ret += wrk
        End If
        '払渡希望金融機関/ゆうちょ銀行/口座番号
        If Trim(strFileLineData.strFileCellData(106)) <> "" Then
            wrk = XMLItemWrite(strFileLineData.strFileCellData(106), "払渡希望金融機関/ゆうちょ銀行/口座番号", xmlNode)
            ret += wrk
        End If

        ' A nonzero sum logs code -40 and returns -1 without saving. Edits made in memory are
        ' discarded, and the working file on disk keeps the plain template content.
        If ret <> 0 Then
            Call ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' Both references are released before leaving, as on every later exit.
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        'ＸＭＬファイルのセーブ
        ret = basXMLAccess.XMLSave(strXMLFileName, xmlDom)
        ' The save must succeed before naming and filing, because those steps are given the
        ' working file's path and see only what was written to disk. A save failure logs -46.
        If ret <> 0 Then
            Call ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        '申請書ファイル名の作成
        strFileName = basIkkatuRun.GetFileName(strXMLFileName)

        'セットフォルダの決定
        ret = basIkkatuRun.AppointSetFolder(strXMLFileName, intSinSetNum + 1, strFileName)
        ' The set number is passed as one-based, for example intSinSetNum 0 becomes set 1. A
        ' nonzero result logs -41 and returns -1, leaving strSinseiUnit unchanged.
        If ret <> 0 Then
            Call ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        ' The name is stored only after filing succeeds, so the caller never records a file that
        ' failed to reach its set folder.
        strSinseiUnit.strSinseiFileName = strFileName

        ' The log line uses the same one-based set number as the folder step, for example "1 セット目"
        ' when intSinSetNum is 0.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' The DOM references are released on the success path as well, after every use of the
        ' document is finished.
        xmlNode = Nothing
        xmlDom = Nothing

        ' Success is reported only after load, all writes, save and filing have passed.
        SetXML20376_1 = 0

    End Function
End Module
