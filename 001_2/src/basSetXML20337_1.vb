Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Holds one function, which turns a single parsed input row into a finished form file. The
''' template path, the node paths and the cell positions for this form are all written into that
''' function.
''' </summary>
Module basSetXML20337_1
    ''' <summary>
    ''' Fills one claim form from one input row and returns 0 only after the file is saved, moved
    ''' into the set's folder and recorded in strSinseiUnit. Every other path returns -1 after
    ''' logging a code: -42 load, -40 field write, -46 save, -41 move.
    ''' </summary>
    Function SetXML20337_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' VB starts a Short local at 0, so this needs no reset before the first field. It ends as
        ' the sum of the return codes from every write that actually ran.
        Dim intFuncRtn As Short
        ' Reused for each call's own return code, so it is read right after every call and only
        ' ever carries one result.
        Dim intFuncWork As Short
        ' The document object exists from the declaration on. XMLLoad fills it from the working
        ' copy and XMLSave writes this same object back, so both calls must get this one instance.
        Dim xmlDom As New MSXML2.DOMDocument60
        ' Filled in by the load call. Every field write reaches its node through this handle
        ' rather than through xmlDom.
        Dim xmlItem As MSXML2.IXMLDOMNode
        ' Path of the working copy. It is loaded, saved to, and then handed to the move, so all
        ' three steps act on one file.
        Dim strTmpFileName As String
        ' Template path, used only as the copy source.
        Dim strOrgFile As String
        ' Name passed to the move call and, only if the move succeeds, returned to the caller
        ' through strSinseiUnit.
        Dim strSinseiFileName As String


        ' Starts with no node, so the handle holds nothing until XMLLoad succeeds.
        xmlItem = Nothing
        ' The result stays -1 until the last step, so any Exit Function below reports failure
        ' without setting it again.
        SetXML20337_1 = -1

        ' The template lives in the XML folder under the program's own directory, so where the
        ' executable runs from decides which template is used, not the current directory.
        strOrgFile = My.Application.Info.DirectoryPath & "\XML\495000020337029856.xml"
        ' All edits go to the _01 copy and the template itself is never written. Every call uses
        ' the same working file name, so only one row can be in progress at a time.
        FileCopy(strOrgFile, My.Application.Info.DirectoryPath & "\XML\495000020337029856_01.xml")

        ' Built from the same expression as the FileCopy target and must stay identical to it, or
        ' the load would read a different file from the one just copied. The FileCopy result is
        ' not checked here, so a missing template raises an error to the caller instead of giving
        ' a -1 return.
        strTmpFileName = My.Application.Info.DirectoryPath & "\XML\495000020337029856_01.xml"

        ' This points xmlItem at the A-250077-001_1 node, and every field path below is relative
        ' to that node. Load must succeed before any write, because all writes go through xmlItem.
        intFuncWork = basXMLAccess.XMLLoad(strTmpFileName, "DataRoot/A-250077-001_1", xmlDom, xmlItem)

        ' Any non-zero code from the load counts as failure, whatever its sign.
        If intFuncWork <> 0 Then
            ' Error logs carry basIkkatuRun.intSinseiNum, not intSinSetNum, so log entries are
            ' keyed by the module-level claim number rather than the set passed in.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            ' Leaves with the -1 set at the top. The copied working file stays on disk, and the
            ' next call's FileCopy writes over it.
            Exit Function
        End If

        'XMLの書き込み
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Cells 0 to 2 are not read here. A field is written only when its cell holds more
            ' than blanks, so a blank or space-only cell leaves the template's own content in that
            ' node.
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", xmlItem)
            ' A failed write does not stop the fields that follow. Codes add up here and are
            ' checked once after the last field, so a single non-zero return makes the total
            ' non-zero and the whole row is rejected.
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' The insured number arrives split into three cells (4 digits, 6 digits, check digit), and
        ' each part goes to its own child node. No joining or checking is done here.
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Dates with an era cell (資格取得年月日 and 介護対象家族の生年月日) take four cells: era, year, month,
            ' day. Other dates take year, month and day only.
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Year, month and day go to separate children of the same date group, taken in cell order
        ' after the era cell.
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' The office number uses the same three-part split as the insured number, in cells 10 to
        ' 12.
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Surname and given name are separate cells and are written to separate nodes.
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "被保険者の姓", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "被保険者の名", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 15 is skipped. This start date has no era cell, so the year in cell 16 is written
        ' exactly as given.
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "介護休業開始日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), "介護休業開始日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "介護休業開始日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cells 19 to 24 hold the family member's kana name, sex, relation and kanji name. Each
        ' goes to a node directly under the item node.
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), "介護対象家族の姓_カタカナ", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "介護対象家族の名_カタカナ", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "介護対象家族の性別", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "介護対象家族の続柄", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), "介護対象家族の姓_漢字", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "介護対象家族の名_漢字", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' The birth date follows the same era, year, month, day order as cells 6 to 9.
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "介護対象家族の生年月日/年号", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "介護対象家族の生年月日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), "介護対象家族の生年月日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), "介護対象家族の生年月日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 29 is skipped. The first-day year of period n sits at cell 22 + 8n: period 1 at 30,
        ' period 2 at 38, period 3 at 46.
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' Each of the three payment periods uses eight cells: first-day year, month and day,
            ' last-day month and day, days fully on leave, and wages paid. One unread cell
            ' separates each block from the next.
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), "支給対象期間その1/支給対象期間その1_初日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), "支給対象期間その1/支給対象期間その1_初日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "支給対象期間その1/支給対象期間その1_初日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            ' The last-day group takes month and day only; no input cell feeds a year for it.
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "支給対象期間その1/支給対象期間その1_末日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "支給対象期間その1/支給対象期間その1_末日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Days and wages are written directly under the item node, not inside the period group.
        ' Only the trailing 1, 2 or 3 in the node name ties them to their period.
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "全日休業日数1", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "支払われた賃金額1", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 37 is skipped. Cells 38 to 44 mirror cells 30 to 36, with every path switched from
        ' その1 to その2.
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "支給対象期間その2/支給対象期間その2_初日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), "支給対象期間その2/支給対象期間その2_初日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), "支給対象期間その2/支給対象期間その2_初日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), "支給対象期間その2/支給対象期間その2_末日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), "支給対象期間その2/支給対象期間その2_末日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), "全日休業日数2", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), "支払われた賃金額2", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 45 is skipped. Cells 46 to 52 repeat the same layout for その3.
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), "支給対象期間その3/支給対象期間その3_初日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), "支給対象期間その3/支給対象期間その3_初日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "支給対象期間その3/支給対象期間その3_初日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(49), "支給対象期間その3/支給対象期間その3_末日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(50), "支給対象期間その3/支給対象期間その3_末日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "全日休業日数3", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), "支払われた賃金額3", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 53 is skipped. Like the start date, the leave end date takes year, month and day
        ' with no era cell.
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "介護休業終了日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "介護休業終了日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "介護休業終了日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 57 is skipped before the three certification date cells.
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), "証明年月日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), "証明年月日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), "証明年月日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' The office phone number is written in three parts (area code, local exchange, subscriber
        ' number) to three nodes. Nothing checks that the parts fit together.
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), "事業所名_電話番号/市外局番", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), "事業所名_電話番号/市内局番", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "事業所名_電話番号/加入者番号", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "事業所名_所在地", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "事業主名", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 66 is skipped. From the application date on, cells 67 to 90 are read with no gaps.
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), "申請年月日/年", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(68), "申請年月日/月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), "申請年月日/日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), "あて先", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' The applicant's kana name and plain name come from two cells and go to two separate
        ' nodes.
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), "申請者氏名_フリガナ", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(72), "申請者氏名", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cells 73 to 78 fill the payment bank group: kana name, name, head or branch flag, bank
        ' code, branch code and account number.
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(73), "払渡希望金融機関/金融機関フリガナ", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(74), "払渡希望金融機関/金融機関名", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(75), "払渡希望金融機関/本店支店区分", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(76), "払渡希望金融機関/金融機関コード", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(77), "払渡希望金融機関/店舗コード", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(78), "払渡希望金融機関/預金通帳の口座番号", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cells 79 to 85 all go into the remarks group: wage closing day, payment month flag and
        ' day, the commuting allowance fields, and free remarks.
        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(79), "備考欄/賃金締切日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(80), "備考欄/賃金支払日_当翌月", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(81), "備考欄/賃金支払日", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(82), "備考欄/通勤手当の有無", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(83), "備考欄/通勤手当の期間", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(84), "備考欄/通勤手当の期間_その他", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(85), "備考欄/備考", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 86 is written as one value to a single node, not split into year, month and day
        ' like the other dates.
        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(86), "社会保険労務士記載欄/作成年月日_提出代行者", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(87), "社会保険労務士記載欄/氏名", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(88), "社会保険労務士記載欄/電話番号/市外局番", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(89), "社会保険労務士記載欄/電話番号/市内局番", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If
        ' Cell 90 is the highest index read, so the row's cell array must reach index 90. A
        ' shorter array raises an error on the first out-of-range read rather than giving a -1
        ' return.
        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            intFuncWork = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(90), "社会保険労務士記載欄/電話番号/加入者番号", xmlItem)
            intFuncRtn = intFuncRtn + intFuncWork
        End If

        ' Nothing is saved when a write failed, so the working copy on disk still holds the plain
        ' template and no file reaches the output folder for this row.
        If intFuncRtn <> 0 Then
            ' One code, -40, covers every field, so the log does not say which write failed. A
            ' non-zero sum only shows that at least one write returned non-zero.
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            xmlItem = Nothing
            xmlDom = Nothing
            ' Leaves with -1 and strSinseiUnit untouched.
            Exit Function
        End If

        'XML保存
        intFuncWork = basXMLAccess.XMLSave(strTmpFileName, xmlDom)
        ' A failed save stops before the move, so nothing reaches the set's folder for this row.
        If intFuncWork <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            xmlItem = Nothing
            xmlDom = Nothing
            Exit Function
        End If


        ' The output name is taken from the working file's path before the move, while that path
        ' still points at the saved file.
        strSinseiFileName = basIkkatuRun.GetFileName(strTmpFileName)
        '作成xmlファイルの移動
        intFuncWork = basIkkatuRun.AppointSetFolder(strTmpFileName, intSinSetNum + 1, strSinseiFileName)
        ' AppointSetFolder gets intSinSetNum + 1, so the set index passed in counts from 0 while
        ' folder numbers count from 1. For example, set index 2 goes to folder 3.
        If intFuncWork <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            xmlItem = Nothing
            xmlDom = Nothing
            ' The name is not stored in strSinseiUnit, so the caller sees no file for this set.
            Exit Function
        End If

        ' The file name is handed back to the caller only after the move succeeded, so an empty or
        ' stale name in strSinseiUnit means this set produced no file.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' Uses the same +1 number as the move, so the log line names the set the file went to.
        ' With intSinSetNum 0 it reads as set 1.
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' The COM references are dropped on every exit after a load, whether the writes, the save
        ' or the move failed or everything succeeded.
        xmlItem = Nothing
        xmlDom = Nothing
        ' Success is set only after the name is stored and the log line is written, so a return of
        ' 0 always comes with strSinseiFileName filled in.
        SetXML20337_1 = 0

    End Function
End Module
