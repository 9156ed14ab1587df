' Fills one fixed XML form from a single parsed input row and files the result into a numbered set
' folder. The template is copied to a working file under the application's XML folder and loaded.
' Each non-blank cell from index 3 to 74 is then written to a path relative to the node at
' "DataRoot/A-250073-101_1". The filled document is saved, renamed through
' basIkkatuRun.GetFileName and copied with basIkkatuRun.AppointSetFolder. Each failure stage logs
' its own code and returns -1; only a complete run returns 0 and records the file name in
' strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2
''' <summary>
''' Holds only the one function below and no module-level state. It reads basIkkatuRun.intSinseiNum
''' only to pass it to the error log.
''' </summary>
Module basSetXML20456_1


    ''' <summary>
    ''' strFileLineData supplies the cell values, and only indexes 3 to 74 are read. intSinSetNum is
    ''' zero-based and becomes one-based (intSinSetNum + 1) for the folder and the log.
    ''' strSinseiUnit is changed only on success, and only its strSinseiFileName member.
    ''' </summary>
    Public Function SetXML20456_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        'XML作成用関数

        'テンポラリXML作成

        Dim intItemCount As Short                       '項目カウント変数

        '基本XMLファイル関連
        Dim strTemplateXMLFilename As String     '基本XMLファイルフォルダ付きファイル名
        ' Points at the working copy, not the template. Both the load and the save use this path,
        ' so the template file is never opened for editing.
        Dim strNewXMLFilename As String          '作成XMLファイルフォルダ付きファイル名

        ' Created empty here and filled by XMLLoad. Despite its name, it ends up holding the
        ' working copy, which is the document that XMLSave writes.
        Dim oXmlTemplateDom As MSXML2.DOMDocument60    '基本XMLファイルのDOMオブジェクト
        Dim StartNode As MSXML2.IXMLDOMNode             '作成開始ノード(基本XMLファイルはルートノードから、作成XMLファイルはシートノードから)
        ' Set from the working path after the save succeeds. It is stored in strSinseiUnit only
        ' after the copy into the set folder also succeeds.
        Dim strSinseiFileName As String                 '保存ファイル名

        ' Reused for every call's status. Zero is treated as success after the load, save and
        ' folder copy.
        Dim intRtn As Short

        ' Receives the two halves of the personal-number cells after each passes through
        ' MyNoEnDec.MyNoDec, joined in cell order 73 then 74.
        Dim strMyNo As String

        ' The load below fills this document. Every later write goes into this DOM in memory until
        ' XMLSave writes it back to disk.
        oXmlTemplateDom = New DOMDocument60

        ' Starts empty so that the node XMLLoad returns at the given path is the only start point
        ' for the item writes.
        StartNode = Nothing

        ' The default return value is -1, so every Exit Function below reports failure. The value
        ' changes to 0 only on the last line.
        SetXML20456_1 = -1

        ' The template name is fixed, so each call uses the same form layout whatever the row
        ' contains.
        strTemplateXMLFilename = My.Application.Info.DirectoryPath & "\XML\" & "495000020456030001.xml"

        ' FileCopy replaces any existing working file. Each call therefore starts from a fresh
        ' template and cannot inherit values written for an earlier set. If the template is
        ' missing, FileCopy raises an exception rather than this function returning -1.
        FileCopy(strTemplateXMLFilename, My.Application.Info.DirectoryPath & "\XML\" & "495000020456030001_01.xml")

        ' Built the same way as the FileCopy destination, so the load, the save and the folder
        ' copy all act on the file just copied.
        strNewXMLFilename = My.Application.Info.DirectoryPath & "\XML\" & "495000020456030001_01.xml"

        ' StartNode is set to the node at "DataRoot/A-250073-101_1". Every item path passed to
        ' XMLItemWrite below is relative to this node.
        intRtn = basXMLAccess.XMLLoad(strNewXMLFilename, "DataRoot/A-250073-101_1", oXmlTemplateDom, StartNode)

        ' If the load fails, code -42 is logged and the function returns -1. Nothing has been
        ' written at this point, and the working file is left as a plain copy of the template.
        If intRtn <> 0 Then

            ' The second argument is the shared basIkkatuRun.intSinseiNum, not a parameter of this
            ' function. The log entry is identified by that shared value, not by intSinSetNum.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")

            Exit Function
        End If

        'テンポラリ用XMLファイル作成
        'XMLオープン
        intItemCount = 0

        '枚数回繰り返し
        '今回は一枚のみ。
        If "" <> Trim(strFileLineData.strFileCellData(3)) Then
            ' Each cell is written only if it is non-blank after Trim, so blank cells keep
            ' whatever the template holds at that path. Cells 3, 4 and 5 are three parts of one
            ' number under a single parent element.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", StartNode)
            ' Each write's return value is added to a running total. The total is checked against
            ' zero only after all the writes, so one bad item does not stop the rest from being
            ' attempted.
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(4)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(5)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        '資格取得年月日
        If "" <> Trim(strFileLineData.strFileCellData(6)) Then
            ' The date is split across four cells, 6 to 9, as era, year, month and day. The same
            ' four-part pattern appears for the dates in cells 32 to 35 and 41 to 44.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(7)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(8)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(9)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        '事業所番号
        If "" <> Trim(strFileLineData.strFileCellData(10)) Then
            ' Cells 10 to 12 follow the same three-part number layout as cells 3 to 5, but under a
            ' different parent.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(11)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(12)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        '給付金の種類
        If "" <> Trim(strFileLineData.strFileCellData(13)) Then
            ' The only item in this group with no parent element.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "給付金の種類", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        '賃金支払状況
        If "" <> Trim(strFileLineData.strFileCellData(14)) Then
            ' Cells 14 to 28 hold three wage rows of five cells each: era, year, month, wage
            ' amount and reduced days. Row n starts at cell 14 + 5 × (n − 1). For example, row 2
            ' starts at 19 and ends at 23, and row 3 runs from 24 to 28.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "賃金支払状況/賃金支払状況_支給対象年月1/年号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(15)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "賃金支払状況/賃金支払状況_支給対象年月1/年", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(16)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "賃金支払状況/賃金支払状況_支給対象年月1/月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(17)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), "賃金支払状況/支給対象月に支払われた賃金額1", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(18)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "賃金支払状況/賃金の減額のあった日数1", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(19)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), "賃金支払状況/賃金支払状況_支給対象年月2/年号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(20)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "賃金支払状況/賃金支払状況_支給対象年月2/年", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(21)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "賃金支払状況/賃金支払状況_支給対象年月2/月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(22)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "賃金支払状況/支給対象月に支払われた賃金額2", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(23)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), "賃金支払状況/賃金の減額のあった日数2", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(24)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "賃金支払状況/賃金支払状況_支給対象年月3/年号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(25)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "賃金支払状況/賃金支払状況_支給対象年月3/年", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(26)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "賃金支払状況/賃金支払状況_支給対象年月3/月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(27)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), "賃金支払状況/支給対象月に支払われた賃金額3", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(28)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), "賃金支払状況/賃金の減額のあった日数3", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(29)) Then
            ' Cells 29 to 31 are three separate free-text items at top level, not children of one
            ' element.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), "その他賃金に関する特記事項1", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(30)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), "その他賃金に関する特記事項2", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(31)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項3", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(32)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "証明年月日/年号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(33)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "証明年月日/年", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(34)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "証明年月日/月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(35)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "証明年月日/日", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(36)) Then
            ' The location and the three phone-number parts (cells 37 to 39) sit at different
            ' levels. The location is a top-level element, while the phone parts share one parent.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "事業所名_所在地", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(37)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), "事業所名_電話番号/市外局番", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(38)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "事業所名_電話番号/市内局番", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(39)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), "事業所名_電話番号/加入者番号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(40)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), "事業主氏名", StartNode)
            intItemCount = intItemCount + intRtn
        End If

        If "" <> Trim(strFileLineData.strFileCellData(41)) Then
            ' The last date group, cells 41 to 44. It uses the same era, year, month and day split
            ' as the earlier dates.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), "申請年月日/年号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(42)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), "申請年月日/年", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(43)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), "申請年月日/月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(44)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), "申請年月日/日", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(45)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(45), "あて先", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(46)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), "申請者氏名_フリガナ", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(47)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), "申請者氏名", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(48)) Then
            ' Cells 48 to 53 fill one financial-institution group. Cells 71 and 72, further down,
            ' write to a nested subgroup under the same parent.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "払渡希望金融機関/金融機関フリガナ", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(49)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(49), "払渡希望金融機関/金融機関名", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(50)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(50), "払渡希望金融機関/本店支店区分", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(51)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "払渡希望金融機関/金融機関コード", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(52)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), "払渡希望金融機関/店舗コード", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(53)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(53), "払渡希望金融機関/預金通帳の口座番号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(54)) Then
            ' Cells 54 to 65 all go under one remarks parent. Each is written independently, so
            ' any mix of these cells may be blank.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "備考/賃金締切日", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(55)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "備考/賃金支払日_当翌月", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(56)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "備考/賃金支払日", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(57)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), "備考/賃金形態_月日時間給", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(58)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), "備考/賃金形態_その他", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(59)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), "備考/所定労働日数_5欄", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(60)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), "備考/所定労働日数_9欄", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(61)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), "備考/所定労働日数_13欄", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(62)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), "備考/通勤手当の有無", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(63)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "備考/通勤手当の期間", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(64)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "備考/通勤手当の期間_その他", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(65)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "備考/備考_申請者", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(66)) Then
            ' Cells 66 to 70 fill one group, and its phone number is split into three cells like
            ' the one in cells 37 to 39.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(66), "社会保険労務士記載欄/作成年月日_提出代行者", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(67)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), "社会保険労務士記載欄/氏名", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(68)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(68), "社会保険労務士記載欄/電話番号/市外局番", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(69)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), "社会保険労務士記載欄/電話番号/市内局番", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(70)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), "社会保険労務士記載欄/電話番号/加入者番号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(71)) Then
            ' These two cells come after the cells 66 to 70 in index order but return to the
            ' financial-institution group. A cell's index alone does not tell where in the form it
            ' lands.
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), "払渡希望金融機関/ゆうちょ銀行/記号番号", StartNode)
            intItemCount = intItemCount + intRtn
        End If
        If "" <> Trim(strFileLineData.strFileCellData(72)) Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(72), "払渡希望金融機関/ゆうちょ銀行/口座番号", StartNode)
            intItemCount = intItemCount + intRtn
        End If

        ' The personal number is held in two cells and is written as one item if either cell is
        ' non-blank. Both cells go through MyNoEnDec.MyNoDec even when one of them is blank. The
        ' two results are joined without a separator, cell 73 first.
        If "" <> Trim(strFileLineData.strFileCellData(73)) Or "" <> Trim(strFileLineData.strFileCellData(74)) Then  '個人番号がある場合
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))
            intRtn = basXMLAccess.XMLItemWrite(strMyNo, "個人番号", StartNode)
            intItemCount = intItemCount + intRtn
        End If

        ' A non-zero total after all the writes logs code -40 and returns -1 without saving. The
        ' working file on disk then still holds only the template content.
        If intItemCount <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")

            ' Releases both references before the early return. The success path does the same at
            ' the end.
            StartNode = Nothing
            oXmlTemplateDom = Nothing

            Exit Function
        End If

        'XML保存
        intRtn = basXMLAccess.XMLSave(strNewXMLFilename, oXmlTemplateDom)

        ' The save writes the in-memory DOM back to the working file. If it fails, code -46 is
        ' logged, and the set-folder copy and file-name recording are skipped.
        If intRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")

            StartNode = Nothing
            oXmlTemplateDom = Nothing

            Exit Function
        End If

        '申請ファイル名に変更
        strSinseiFileName = basIkkatuRun.GetFileName(strNewXMLFilename)

        '申請書類フォルダにコピー 2重ファイル名チェックあり
        intRtn = basIkkatuRun.AppointSetFolder(strNewXMLFilename, intSinSetNum + 1, strSinseiFileName)

        ' The file name comes from GetFileName applied to the working path. The copy goes to set
        ' number intSinSetNum + 1. A non-zero result logs code -41 and leaves strSinseiUnit
        ' unchanged.
        If intRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")

            StartNode = Nothing
            oXmlTemplateDom = Nothing

            Exit Function
        End If

        ' Written only after the save and the folder copy both succeed, so a caller sees a file
        ' name only for sets that finished.
        strSinseiUnit.strSinseiFileName = strSinseiFileName         '申請ファイル名

        ' Uses the one-based set number. For example, intSinSetNum 0 logs "1 セット目 申請書ファイル作成 完了!".
        Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' The same cleanup as the early-exit paths, done before the success value is set.
        StartNode = Nothing
        oXmlTemplateDom = Nothing

        ' This is the only place the function returns 0. Any path that leaves earlier returns the
        ' -1 set at the start.
        SetXML20456_1 = 0       '終了

    End Function

End Module
