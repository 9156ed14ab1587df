' Fills one application-form XML file from one row of input data. A template in the application's
' XML folder is copied to a working file and loaded. Each non-blank cell of the row is then
' written to a fixed element path below the node that XMLItemWrite works against. Write results
' are summed and checked only after every field has been tried; the document is then saved over
' the working file and handed, with its bare file name and a one-based set number, to
' AppointSetFolder. Each failing step logs its own code through ErrLogMake and returns -1, and
' only the full path through to the completion log returns 0.
Option Strict Off
Option Explicit On


Module basSetXML20458_1
    '********************************************************************************
    'case 495000020458030005

    '機能      : "495000020458030005.xml"に内容を記述する
    '
    'タイプ    : Public Function
    '
    '返り値    : 0 = 正常終了      0以外 = エラー
    '
    'パラメタ  : strFileLineData = 申請データ1行分 (INPUT)
    '            intSinSetNum = 申請書セット番号 (INPUT)
    '            strSinseiUnit = 申請書ファイル情報 (OUTPUT)
    '
    '備　考    : 2007/12/04
    '           : オリジナルを一括申請処理２にコピー
    '********************************************************************************
    Public Function SetXML20458_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        'ＤＯＭオブジェクト
        Dim objDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        ' Starts empty and is handed to XMLLoad together with the path DataRoot/A-250077-001_1;
        ' every later XMLItemWrite call receives this node, so each element path below is relative
        ' to it rather than to the document root.
        Dim objNode As MSXML2.IXMLDOMNode

        'XMLアクセス用データをセット
        Dim intItemNum As Short
        ' Used only near the end for the two personal-number fields, whose written value is built
        ' from two decoded cells instead of being taken straight from one cell.
        Dim strXmlItemData As String
        ' Reused for the status of every helper call; a result of 0 is the only value the function
        ' treats as success, and any other value leads to logging and an early exit (or, for item
        ' writes, to the summed check further down).
        Dim intNullCheck As Short

        'ファイル名全てを取得
        Dim strFileALLName As String
        ' Despite its name, this holds the full path of the template file itself, not a folder.
        Dim strXMLTempFolder As String
        ' Filled with the bare file name of the working file only after the save succeeds; it is
        ' both passed to AppointSetFolder and returned to the caller.
        Dim strSinFileName As String

        'オブジェクト初期化
        objNode = Nothing

        ' Preset to the error result, so every Exit Function below returns -1 without setting it
        ' again; only the last statement changes it to 0.
        SetXML20458_1 = -1

        ' Both the template and the working copy sit in the XML subfolder of the directory the
        ' executable runs from, so that folder must hold the template before this is called.
        strXMLTempFolder = My.Application.Info.DirectoryPath & "\XML\495000020458030005.xml"
        ' The template is copied and the copy is edited, so the template stays untouched. Every
        ' call copies onto the same _01 path, so the working file of an earlier set is replaced by
        ' a fresh copy of the template. No error trap surrounds this call, so a failed copy
        ' reaches the caller instead of returning -1.
        FileCopy(strXMLTempFolder, My.Application.Info.DirectoryPath & "\XML\495000020458030005_01.xml")

        'ファイル名を指定
        strFileALLName = My.Application.Info.DirectoryPath & "\XML\495000020458030005_01.xml"

        'テンプレートの内容をセット
        intNullCheck = XMLLoad(strFileALLName, "DataRoot/A-250077-001_1", objDom, objNode)
        ' A failed load is logged with -42 and ends the function before any cell is read. The
        ' working copy already exists at this point and is left as copied.
        If intNullCheck <> 0 Then

            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function

        End If

        'A-250077-001/介護休業被保険者となった者の氏名及び生年月日
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Each block follows the same rule: Trim is used only for the blank test, while the
            ' untrimmed cell text is what gets written. A blank cell is skipped, so the element
            ' keeps whatever the template copy already holds.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", objNode)
            ' As a Short local, intItemNum starts at 0 and gathers every write result. A failing
            ' write does not stop the remaining writes; the total is judged once after the last
            ' field.
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Dates arrive split over separate cells, here four cells (6 to 9) for era, year,
            ' month and day of the same element group.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            ' Cells 3 to 14 map one-to-one onto consecutive elements; cells 0 to 2 are not read by
            ' this function.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(13), "被保険者の姓", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(14), "被保険者の名", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Cell 15 is not read, so the leave start date comes from cells 16 to 18, which have no
        ' era cell.
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(16), "介護休業開始日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(17), "介護休業開始日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(18), "介護休業開始日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            ' Cells 19 to 28 carry the family member's kana and kanji names, sex, relationship and
            ' birth date in that order.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(19), "介護対象家族の姓_カタカナ", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(20), "介護対象家族の名_カタカナ", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(21), "介護対象家族の性別", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(22), "介護対象家族の続柄", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(23), "介護対象家族の姓_漢字", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(24), "介護対象家族の名_漢字", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(25), "介護対象家族の生年月日/年号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(26), "介護対象家族の生年月日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(27), "介護対象家族の生年月日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(28), "介護対象家族の生年月日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If


        ' The three payment periods each use seven cells (start year, month, day, end month, end
        ' day, full-day leave days, wage paid), with one unread cell before each block. The
        ' start-year cell of period n is 30 + 8 × (n − 1); for n = 3 that gives 46. No cell is
        ' mapped to an end-date year.
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(30), "支給対象期間その1/支給対象期間その1_初日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(31), "支給対象期間その1/支給対象期間その1_初日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(32), "支給対象期間その1/支給対象期間その1_初日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(33), "支給対象期間その1/支給対象期間その1_末日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(34), "支給対象期間その1/支給対象期間その1_末日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Days and wage for period 1 go to top-level elements numbered 1, not into the 支給対象期間その1
        ' group that holds its dates.
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(35), "全日休業日数1", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(36), "支払われた賃金額1", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Cell 37 is skipped; period 2 repeats the layout of period 1 shifted by eight cells.
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(38), "支給対象期間その2/支給対象期間その2_初日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(39), "支給対象期間その2/支給対象期間その2_初日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(40), "支給対象期間その2/支給対象期間その2_初日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(41), "支給対象期間その2/支給対象期間その2_末日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(42), "支給対象期間その2/支給対象期間その2_末日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(43), "全日休業日数2", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(44), "支払われた賃金額2", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Cell 45 is skipped; period 3 is the same layout shifted by a further eight cells.
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(46), "支給対象期間その3/支給対象期間その3_初日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(47), "支給対象期間その3/支給対象期間その3_初日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(48), "支給対象期間その3/支給対象期間その3_初日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(49), "支給対象期間その3/支給対象期間その3_末日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(50), "支給対象期間その3/支給対象期間その3_末日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(51), "全日休業日数3", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(52), "支払われた賃金額3", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Cell 53 is skipped before the leave end date, which again has only year, month and day
        ' cells.
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(54), "介護休業終了日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(55), "介護休業終了日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(56), "介護休業終了日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If


        ' Cell 57 is not read; certification date and office details follow in cells 58 to 65.
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(58), "証明年月日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(59), "証明年月日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(60), "証明年月日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(61), "事業所名_電話番号/市外局番", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(62), "事業所名_電話番号/市内局番", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(63), "事業所名_電話番号/加入者番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(64), "事業所名_所在地", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(65), "事業主名", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Cell 66 is not read; the application date and applicant fields start at cell 67.
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(67), "申請年月日/年", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(68), "申請年月日/月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(69), "申請年月日/日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(70), "あて先", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(71), "申請者氏名_フリガナ", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(72), "申請者氏名", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            ' Cells 73 to 78 fill the bank-transfer group; the postal-bank fields of the same
            ' group come much later, from cells 91 and 92.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(73), "払渡希望金融機関/金融機関フリガナ", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(74), "払渡希望金融機関/金融機関名", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(75), "払渡希望金融機関/本店支店区分", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(76), "払渡希望金融機関/金融機関コード", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(77), "払渡希望金融機関/店舗コード", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(78), "払渡希望金融機関/預金通帳の口座番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(79), "備考欄/賃金締切日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(80), "備考欄/賃金支払日_当翌月", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(81), "備考欄/賃金支払日", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(82), "備考欄/通勤手当の有無", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(83), "備考欄/通勤手当の期間", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(84), "備考欄/通勤手当の期間_その他", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(85), "備考欄/備考", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            ' Cells 86 to 90 fill the labour and social security attorney section, including a
            ' nested phone-number path three levels deep.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(86), "社会保険労務士記載欄/作成年月日_提出代行者", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(87), "社会保険労務士記載欄/氏名", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(88), "社会保険労務士記載欄/電話番号/市外局番", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(89), "社会保険労務士記載欄/電話番号/市内局番", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(90), "社会保険労務士記載欄/電話番号/加入者番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(91)) <> "" Then
            ' Cell order does not follow element order: these two cells go back into the
            ' bank-transfer group written earlier from cells 73 to 78.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(91), "払渡希望金融機関/ゆうちょ銀行/記号番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(92)) <> "" Then
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(92), "払渡希望金融機関/ゆうちょ銀行/口座番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        If Trim(strFileLineData.strFileCellData(93)) <> "" Then
            ' Cell 93 is the last single-cell field; the remaining cells are read in pairs.
            intNullCheck = XMLItemWrite(strFileLineData.strFileCellData(93), "終了事由", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' The insured person's personal number is kept in two cells. The block runs when either
        ' cell is non-blank; each cell, untrimmed, is passed through MyNoEnDec.MyNoDec and the two
        ' results are joined, cell 94 first, before being written as one value.
        If Trim(strFileLineData.strFileCellData(94)) <> "" Or Trim(strFileLineData.strFileCellData(95)) <> "" Then
            strXmlItemData = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(94)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(95))
            intNullCheck = XMLItemWrite(strXmlItemData, "介護休業被保険者の個人番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If

        ' Same two-cell decode-and-join rule for the family member's personal number, from cells
        ' 96 then 97.
        If Trim(strFileLineData.strFileCellData(96)) <> "" Or Trim(strFileLineData.strFileCellData(97)) <> "" Then
            strXmlItemData = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(96)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(97))
            intNullCheck = XMLItemWrite(strXmlItemData, "介護対象家族の個人番号", objNode)
            intItemNum = intItemNum + intNullCheck
        End If


        ' The one check for all item writes: any non-zero total logs -40 and exits before saving,
        ' so the working file on disk still holds the unfilled template copy.
        If intItemNum <> 0 Then

            Call ErrLogMake(-40, intSinseiNum, "")

            'オブジェクト開放
            objNode = Nothing
            ' References to the DOM and node are dropped before each early exit from here on; this
            ' and the later exits repeat the same two assignments.
            objDom = Nothing

            Exit Function
        End If


        'XML出力
        intNullCheck = XMLSave(strFileALLName, objDom)
        ' The filled document is saved over the same working path it was loaded from; a failure is
        ' logged with -46 and leaves the file name unset and the output structure untouched.
        If intNullCheck <> 0 Then

            Call ErrLogMake(-46, intSinseiNum, "")

            'オブジェクト開放
            objNode = Nothing
            objDom = Nothing

            Exit Function
        End If

        'すでに書たファイル名を取得
        strSinFileName = GetFileName(strFileALLName)

        '申請書作成準備
        intNullCheck = AppointSetFolder(strFileALLName, intSinSetNum + 1, strSinFileName)

        ' AppointSetFolder receives the full working path, the set number plus one and the bare
        ' file name; a non-zero result is logged with -41 and returns before the output structure
        ' is written.
        If intNullCheck <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")

            'オブジェクト解放
            objNode = Nothing
            objDom = Nothing

            Exit Function

        End If

        ' The caller's structure is updated only here, after load, all writes, save and
        ' AppointSetFolder have succeeded, so on any failure it keeps its previous value.
        strSinseiUnit.strSinseiFileName = strSinFileName


        ' The set number is shown one-based: for an intSinSetNum of 0 the message begins "1 セット目".
        ' The & operator turns the Short sum into text before joining.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'オブジェクト開放
        objNode = Nothing
        objDom = Nothing

        ' Reached only when every step above succeeded, the only place the result becomes 0.
        SetXML20458_1 = 0

    End Function

End Module
