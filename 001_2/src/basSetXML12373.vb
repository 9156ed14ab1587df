' Builds one application XML document from a single row of parsed input. It copies a fixed
' template file in the application's XML folder, loads the copy through basXMLAccess.XMLLoad, and
' writes each non-blank cell of the row into a named element reached from the node returned in n.
' The write results are summed, so a single check decides whether the document is saved. On
' success the saved copy goes to basIkkatuRun.AppointSetFolder for the current set, its file name
' is stored in the caller's unit record, and the function returns 0. Each failure logs its own
' code through basErrLogMake.ErrLogMake and returns -1; the steps run as copy, load, write, save,
' place because each one uses the file or DOM the previous step produced.
Imports MSXML2  ' MSXML用

Module basSetXML12373

    ''' <summary>
    ''' Returns 0 only when loading, every item write, saving and placing all succeed, and -1
    ''' otherwise. strFileLineData supplies the row through its strFileCellData array, indexed by
    ''' column. intSinSetNum plus 1 is the number passed to the folder call and the log, so a value
    ''' of 0 is reported as set 1. strSinseiUnit is ByRef so the caller sees the file name stored on
    ''' success.
    ''' </summary>
    Public Function SetXML12373(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        ' XML書込編集
        Dim errData As Short
        ' Accumulates the return code of every item write and must still be 0 for the document to
        ' be saved; for example, two writes returning -1 each leave -2 here and the document is
        ' discarded.
        Dim errItem As Short
        ' Filled by XMLLoad. Every write receives n together with a slash-separated path such as
        ' 被保険者番号/被保険者番号4桁, so n is the starting point those paths are given against.
        Dim n As MSXML2.IXMLDOMNode
        ' As New creates the MSXML 6 DOM at declaration. XMLLoad fills it and XMLSave writes it
        ' out, so the same instance must reach both calls.
        Dim objXml As New MSXML2.DOMDocument60
        ' Result of AppointSetFolder; any nonzero value is treated as a placement failure.
        Dim rtAppointFile As Short
        Dim GetFileFullName As String
        Dim GetFileName As String

        ' n starts empty, so only XMLLoad can give it a node before the writes use it.
        n = Nothing
        ' Preset failure result. Only the final success branch overwrites it, so every failure
        ' path returns -1 without assigning it again.
        SetXML12373 = -1
        errItem = 0
        ' First names the template. The template is copied to an _01 file and the variable is then
        ' pointed at that copy, so the later save overwrites the copy and the template stays
        ' unmodified for the next row. If FileCopy fails it raises an exception rather than
        ' returning a code, and nothing in this function catches it.
        GetFileFullName = My.Application.Info.DirectoryPath & "\XML\495000012373011856.xml"

        '申請ファイルをコピー
        FileCopy(GetFileFullName, My.Application.Info.DirectoryPath & "\XML\495000012373011856_01.xml")

        'XMLファイルロード
        GetFileFullName = My.Application.Info.DirectoryPath & "\XML\495000012373011856_01.xml"
        ' Loads the copy, passing the node path DataRoot/A-250076-001_1 along with objXml and n.
        ' Any nonzero result counts as failure and skips all writing.
        errData = basXMLAccess.XMLLoad(GetFileFullName, "DataRoot/A-250076-001_1", objXml, n)

        If errData <> 0 Then
            ' A load failure is logged as -42 with the module-level application number
            ' basIkkatuRun.intSinseiNum. The function then returns -1 with nothing written.
            basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
        Else
            '氏名
            If Trim(strFileLineData.strFileCellData(3)) <> "" Then
                ' Every item follows this pattern. A cell is written only when it is non-blank
                ' after Trim, so an empty or all-space cell leaves the template's element as it
                ' was and adds nothing to errItem. Trim is used only in the test: the untrimmed
                ' value is written, so " 12 " keeps its spaces.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "氏名", n)
                ' Adding each code instead of stopping at the first failure lets all remaining
                ' items still be attempted before the single check further down.
                errItem = errItem + errData
            End If

            '被保険者番号4桁
            If Trim(strFileLineData.strFileCellData(4)) <> "" Then
                ' The insured-person number is split over cells 4, 5 and 6, written to three child
                ' elements of 被保険者番号. Each part is checked separately, so a partly filled number
                ' writes only the filled parts.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号4桁", n)
                errItem = errItem + errData
            End If

            '被保険者番号6桁
            If Trim(strFileLineData.strFileCellData(5)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号6桁", n)
                errItem = errItem + errData
            End If

            '被保険者番号CD
            If Trim(strFileLineData.strFileCellData(6)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号CD", n)
                errItem = errItem + errData
            End If

            '資格取得年月日 年号
            If Trim(strFileLineData.strFileCellData(7)) <> "" Then
                ' The qualification date has an era element (cell 7) before year, month and day.
                ' Most other dates in this row have year, month and day only.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年号", n)
                errItem = errItem + errData
            End If

            '資格取得年月日 年
            If Trim(strFileLineData.strFileCellData(8)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/年", n)
                errItem = errItem + errData
            End If

            '資格取得年月日 月
            If Trim(strFileLineData.strFileCellData(9)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/月", n)
                errItem = errItem + errData
            End If

            '資格取得年月日 日
            If Trim(strFileLineData.strFileCellData(10)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "資格取得年月日/日", n)
                errItem = errItem + errData
            End If

            '育児休業開始年月日 年
            If Trim(strFileLineData.strFileCellData(12)) <> "" Then
                ' Cell 11 is not read, since the row jumps from 10 to 12. Column positions
                ' therefore do not map onto consecutive cells, and each index must be checked
                ' against the input layout when it is changed.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "育児休業開始年月日/年", n)
                errItem = errItem + errData
            End If

            '育児休業開始年月日 月
            If Trim(strFileLineData.strFileCellData(13)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "育児休業開始年月日/月", n)
                errItem = errItem + errData
            End If

            '育児休業開始年月日 日
            If Trim(strFileLineData.strFileCellData(14)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "育児休業開始年月日/日", n)
                errItem = errItem + errData
            End If

            '事業所番号4桁
            If Trim(strFileLineData.strFileCellData(15)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "事業所番号/事業所番号4桁", n)
                errItem = errItem + errData
            End If

            '事業所番号6桁
            If Trim(strFileLineData.strFileCellData(16)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "事業所番号/事業所番号6桁", n)
                errItem = errItem + errData
            End If

            '事業所番号CD
            If Trim(strFileLineData.strFileCellData(17)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), "事業所番号/事業所番号CD", n)
                errItem = errItem + errData
            End If

            '管轄区分
            If Trim(strFileLineData.strFileCellData(18)) <> "" Then
                ' Cells 18 and 20 are read but 19 is not; the birth date that follows takes cells
                ' 20 to 22 as year, month and day.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "管轄区分", n)
                errItem = errItem + errData
            End If

            '出産年月日年
            If Trim(strFileLineData.strFileCellData(20)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "出産年月日/年", n)
                errItem = errItem + errData
            End If

            '出産年月日月
            If Trim(strFileLineData.strFileCellData(21)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "出産年月日/月", n)
                errItem = errItem + errData
            End If

            '出産年月日日
            If Trim(strFileLineData.strFileCellData(22)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "出産年月日/日", n)
                errItem = errItem + errData
            End If

            '支給単位期間（1）初日 年
            If Trim(strFileLineData.strFileCellData(24)) <> "" Then
                ' Payment unit period 1 spans cells 24 to 30, with cell 23 not read. The start
                ' date has year, month and day, but the end date (末日) is written as month and day
                ' only, followed by the days of full leave and the wages paid.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "支給単位期間1/支給単位期間1_初日/年", n)
                errItem = errItem + errData
            End If

            '支給単位期間（1）初日 月
            If Trim(strFileLineData.strFileCellData(25)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "支給単位期間1/支給単位期間1_初日/月", n)
                errItem = errItem + errData
            End If

            '支給単位期間（1）初日 日
            If Trim(strFileLineData.strFileCellData(26)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "支給単位期間1/支給単位期間1_初日/日", n)
                errItem = errItem + errData
            End If

            '支給単位期間（1）末日 月
            If Trim(strFileLineData.strFileCellData(27)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), "支給単位期間1/支給単位期間1_末日/月", n)
                errItem = errItem + errData
            End If

            '支給単位期間（1）末日 日
            If Trim(strFileLineData.strFileCellData(28)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), "支給単位期間1/支給単位期間1_末日/日", n)
                errItem = errItem + errData
            End If

            '全日休業日数1
            If Trim(strFileLineData.strFileCellData(29)) <> "" Then
                ' The day count and the wage amount go to top-level elements named with a trailing
                ' 1 rather than under the 支給単位期間1 parent.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), "全日休業日数1", n)
                errItem = errItem + errData
            End If

            '支払われた賃金額1
            If Trim(strFileLineData.strFileCellData(30)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), "支払われた賃金額1", n)
                errItem = errItem + errData
            End If

            '支給単位期間（2）初日 年
            If Trim(strFileLineData.strFileCellData(32)) <> "" Then
                ' Period 2 repeats the layout of period 1 eight cells later (32 to 38, with 31 not
                ' read) and writes to the elements named with 2.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "支給単位期間2/支給単位期間2_初日/年", n)
                errItem = errItem + errData
            End If

            '支給単位期間（2）初日 月
            If Trim(strFileLineData.strFileCellData(33)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "支給単位期間2/支給単位期間2_初日/月", n)
                errItem = errItem + errData
            End If

            '支給単位期間（2）初日 日
            If Trim(strFileLineData.strFileCellData(34)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "支給単位期間2/支給単位期間2_初日/日", n)
                errItem = errItem + errData
            End If

            '支給単位期間（2）末日 月
            If Trim(strFileLineData.strFileCellData(35)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "支給単位期間2/支給単位期間2_末日/月", n)
                errItem = errItem + errData
            End If

            '支給単位期間（2）末日 日
            If Trim(strFileLineData.strFileCellData(36)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "支給単位期間2/支給単位期間2_末日/日", n)
                errItem = errItem + errData
            End If

            '全日休業日数2
            If Trim(strFileLineData.strFileCellData(37)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), "全日休業日数2", n)
                errItem = errItem + errData
            End If

            '支払われた賃金額2
            If Trim(strFileLineData.strFileCellData(38)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "支払われた賃金額2", n)
                errItem = errItem + errData
            End If

            '職場復帰年月日_申請/年
            If Trim(strFileLineData.strFileCellData(48)) <> "" Then
                ' Cells 39 to 47 are not read; the next value comes from cell 48. The
                ' return-to-work date is written as year, month and day.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "職場復帰年月日_申請/年", n)
                errItem = errItem + errData
            End If

            '職場復帰年月日_申請/月
            If Trim(strFileLineData.strFileCellData(49)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(49), "職場復帰年月日_申請/月", n)
                errItem = errItem + errData
            End If

            '職場復帰年月日_申請/日
            If Trim(strFileLineData.strFileCellData(50)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(50), "職場復帰年月日_申請/日", n)
                errItem = errItem + errData
            End If

            '支給対象期間延長事由_期間/事由
            If Trim(strFileLineData.strFileCellData(51)) <> "" Then
                ' The extension reason (cell 51) and its period (cells 53 to 57) share the parent
                ' element 支給対象期間延長事由_期間, with cell 52 not read. The period again has a full start
                ' date and a month-and-day end date.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "支給対象期間延長事由_期間/事由", n)
                errItem = errItem + errData
            End If

            '支給対象期間延長事由 期間
            '初日 年
            If Trim(strFileLineData.strFileCellData(53)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(53), "支給対象期間延長事由_期間/延長期間_初日/年", n)
                errItem = errItem + errData
            End If

            '初日 月
            If Trim(strFileLineData.strFileCellData(54)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "支給対象期間延長事由_期間/延長期間_初日/月", n)
                errItem = errItem + errData
            End If

            '初日 日
            If Trim(strFileLineData.strFileCellData(55)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "支給対象期間延長事由_期間/延長期間_初日/日", n)
                errItem = errItem + errData
            End If

            '末日 月
            If Trim(strFileLineData.strFileCellData(56)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "支給対象期間延長事由_期間/延長期間_末日/月", n)
                errItem = errItem + errData
            End If

            '末日 日
            If Trim(strFileLineData.strFileCellData(57)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), "支給対象期間延長事由_期間/延長期間_末日/日", n)
                errItem = errItem + errData
            End If

            '配偶者育休取得
            If Trim(strFileLineData.strFileCellData(58)) <> "" Then
                ' The spouse's leave item is a single cell (58). The spouse's number in cells 59
                ' to 61 is written whether or not it is filled, since each cell has its own blank
                ' check.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), "配偶者育休取得", n)
                errItem = errItem + errData
            End If

            '配偶者の被保険者番号4桁
            If Trim(strFileLineData.strFileCellData(59)) <> "" Then
                ' The spouse's insured number uses the same three-part split as the applicant's,
                ' under its own parent element 配偶者の被保険者番号.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), "配偶者の被保険者番号/被保険者番号4桁", n)
                errItem = errItem + errData
            End If

            '配偶者の被保険者番号6桁
            If Trim(strFileLineData.strFileCellData(60)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), "配偶者の被保険者番号/被保険者番号6桁", n)
                errItem = errItem + errData
            End If

            '配偶者の被保険者番号CD
            If Trim(strFileLineData.strFileCellData(61)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), "配偶者の被保険者番号/被保険者番号CD", n)
                errItem = errItem + errData
            End If

            '事業主証明欄 年
            If Trim(strFileLineData.strFileCellData(63)) <> "" Then
                ' The employer certification block takes cells 63 to 70, with 62 not read. It
                ' holds a date, the office name and address, a three-part phone number and the
                ' employer's name, all under 事業主証明欄.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "事業主証明欄/事業主証明年月日/年", n)
                errItem = errItem + errData
            End If

            '事業主証明欄 月
            If Trim(strFileLineData.strFileCellData(64)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "事業主証明欄/事業主証明年月日/月", n)
                errItem = errItem + errData
            End If

            '事業主証明欄 日
            If Trim(strFileLineData.strFileCellData(65)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "事業主証明欄/事業主証明年月日/日", n)
                errItem = errItem + errData
            End If

            '事業所名・所在地
            If Trim(strFileLineData.strFileCellData(66)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(66), "事業主証明欄/事業所名_所在地", n)
                errItem = errItem + errData
            End If

            '事業所_電話番号
            If Trim(strFileLineData.strFileCellData(67)) <> "" Then
                ' The office phone number is split into area code, local exchange and subscriber
                ' number in cells 67 to 69. Each part is written independently.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), "事業主証明欄/事業所_電話番号/市外局番", n)
                errItem = errItem + errData
            End If

            ' Local exchange part of the office phone number.
            If Trim(strFileLineData.strFileCellData(68)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(68), "事業主証明欄/事業所_電話番号/市内局番", n)
                errItem = errItem + errData
            End If

            ' Subscriber-number part of the office phone number.
            If Trim(strFileLineData.strFileCellData(69)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), "事業主証明欄/事業所_電話番号/加入者番号", n)
                errItem = errItem + errData
            End If

            '事業主氏名
            If Trim(strFileLineData.strFileCellData(70)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), "事業主証明欄/事業主氏名", n)
                errItem = errItem + errData
            End If

            '申請年月日　年号
            errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), "申請欄/申請年月日/年号", n)
            ' Cell 71, the era of the application date, is the one item written without a blank
            ' check. Its write result therefore always counts toward errItem, even when the cell
            ' is empty.
            errItem = errItem + errData
            '申請年月日　年
            If Trim(strFileLineData.strFileCellData(72)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(72), "申請欄/申請年月日/年", n)
                errItem = errItem + errData
            End If

            '申請年月日　月
            If Trim(strFileLineData.strFileCellData(73)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(73), "申請欄/申請年月日/月", n)
                errItem = errItem + errData
            End If

            '申請年月日　日
            If Trim(strFileLineData.strFileCellData(74)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(74), "申請欄/申請年月日/日", n)
                errItem = errItem + errData
            End If

            '申請欄 あて先
            If Trim(strFileLineData.strFileCellData(75)) <> "" Then
                ' The addressee and applicant name complete the 申請欄 block begun by the application
                ' date in cells 71 to 74.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(75), "申請欄/あて先", n)
                errItem = errItem + errData
            End If

            '申請欄　申請者名
            If Trim(strFileLineData.strFileCellData(76)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(76), "申請欄/申請者氏名", n)
                errItem = errItem + errData
            End If

            'その他賃金に関する特記事項1
            If Trim(strFileLineData.strFileCellData(77)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(77), "その他賃金に関する特記事項1", n)
                errItem = errItem + errData
            End If

            'その他賃金に関する特記事項2
            If Trim(strFileLineData.strFileCellData(78)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(78), "その他賃金に関する特記事項2", n)
                errItem = errItem + errData
            End If

            '社会保険労務士記載欄 作成年月日_提出代行者_事務代理者
            If Trim(strFileLineData.strFileCellData(79)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(79), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", n)
                errItem = errItem + errData
            End If

            '氏名
            If Trim(strFileLineData.strFileCellData(80)) <> "" Then
                ' This is a different name from the applicant's 氏名 in cell 3: cells 79 to 83 fill
                ' the 社会保険労務士記載欄 block with a creation field, this name and a three-part phone
                ' number.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(80), "社会保険労務士記載欄/社会保険労務士_氏名", n)
                errItem = errItem + errData
            End If

            '電話番号市外局番
            If Trim(strFileLineData.strFileCellData(81)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(81), "社会保険労務士記載欄/電話番号/市外局番", n)
                errItem = errItem + errData
            End If

            '電話番号市内局番
            If Trim(strFileLineData.strFileCellData(82)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(82), "社会保険労務士記載欄/電話番号/市内局番", n)
                errItem = errItem + errData
            End If

            '電話番号加入者番号
            If Trim(strFileLineData.strFileCellData(83)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(83), "社会保険労務士記載欄/電話番号/加入者番号", n)
                errItem = errItem + errData
            End If

            '備考欄　賃金締切日
            If Trim(strFileLineData.strFileCellData(84)) <> "" Then
                ' The remarks block uses cells 84 to 90: wage closing day, payment month and day,
                ' commuting allowance presence and period, and free remarks, all under 備考欄.
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(84), "備考欄/賃金締切日", n)
                errItem = errItem + errData
            End If

            '賃金支払日　当翌月
            If Trim(strFileLineData.strFileCellData(85)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(85), "備考欄/賃金支払日_当翌月", n)
                errItem = errItem + errData
            End If

            '賃金支払日
            If Trim(strFileLineData.strFileCellData(86)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(86), "備考欄/賃金支払日", n)
                errItem = errItem + errData
            End If

            '通勤手当の有無
            If Trim(strFileLineData.strFileCellData(87)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(87), "備考欄/通勤手当の有無", n)
                errItem = errItem + errData
            End If

            '通勤手当の期間
            If Trim(strFileLineData.strFileCellData(88)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(88), "備考欄/通勤手当の期間", n)
                errItem = errItem + errData
            End If

            '通勤手当の期間_その他
            If Trim(strFileLineData.strFileCellData(89)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(89), "備考欄/通勤手当の期間_その他", n)
                errItem = errItem + errData
            End If

            '備考
            If Trim(strFileLineData.strFileCellData(90)) <> "" Then
                errData = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(90), "備考欄/備考", n)
                errItem = errItem + errData
            End If

            ' One check over the summed codes decides the outcome. Any nonzero total logs -40 and
            ' discards the DOM without saving, so the _01 copy on disk keeps the template's
            ' content.
            If errItem <> 0 Then
                basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                ' 書込み異常終了
                n = Nothing
                ' Setting n and objXml to Nothing drops this function's references to the MSXML
                ' objects. Every exit path after a successful load does the same.
                objXml = Nothing
            Else
                ' 書込み正常終了

                ' 申請作成ファイルを保存
                errData = basXMLAccess.XMLSave(GetFileFullName, objXml)
                ' XMLSave writes objXml back to the _01 path. A nonzero result logs -46 and
                ' returns -1 without placing the file.
                If errData <> 0 Then
                    ' 申請書ファイル作成失敗
                    basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                    ' Releases the DOM references after a save failure, the same as the other
                    ' exits.
                    n = Nothing
                    objXml = Nothing
                Else
                    ' 申請書ファイル作成成功
                    ' XMLバインドの為の、申請ファイル名保持

                    ' 作成申請ファイル名
                    GetFileName = basIkkatuRun.GetFileName(GetFileFullName)
                    ' 申請書ファイル移動
                    rtAppointFile = basIkkatuRun.AppointSetFolder(GetFileFullName, intSinSetNum + 1, GetFileName)
                    ' AppointSetFolder receives the saved path, the one-based set number and the
                    ' bare file name taken from GetFileName; with intSinSetNum = 2 it is passed 3.
                    ' A nonzero return logs -41 and the function returns -1.
                    If rtAppointFile <> 0 Then
                        ' 申請書ファイル作成失敗
                        basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                        n = Nothing
                        objXml = Nothing
                    Else
                        ' The file name is stored in the caller's unit only after placement
                        ' succeeds, so a failed call leaves strSinseiFileName unchanged.
                        strSinseiUnit.strSinseiFileName = GetFileName

                        ' The completion log line uses the same one-based number; an intSinSetNum
                        ' of 0 logs "1 セット目 申請書ファイル作成 完了!".
                        basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

                        ' ファイル作成完了
                        n = Nothing
                        objXml = Nothing
                        ' The only assignment of 0. Reaching it requires the load, every write,
                        ' the save and the placement to succeed in that order.
                        SetXML12373 = 0

                    End If
                End If
            End If
        End If
    End Function
End Module
