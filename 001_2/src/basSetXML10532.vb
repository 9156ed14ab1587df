' Fills a print-form XML document with one input row and files the result into that row's set
' folder. SetXML10532 copies a template from the XML folder under the application directory, loads
' the copy through XMLLoad, and writes each non-blank cell of strFileLineData.strFileCellData,
' indexes 3 to 66, to a fixed item path under two group nodes through XMLItemWrite. The summed
' write results decide whether the copy is saved with XMLSave and then placed by AppointSetFolder.
' The final file name goes back in strSinseiUnit. Each checked failure is logged through
' ErrLogMake with its own code and ends the function with -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' The module holds the one function for this form. The caller passes the parsed row, a set number
''' that the code treats as zero-based by adding 1 before use, and the per-set record that receives
''' the output file name.
''' </summary>
Module basSetXML10532
    '******************************************************************************
    '関数名  :       Function SetXML10532
    '
    '機能    :       XMLファイルに印字内容を設定する
    '
    '返り値  :      0 = 正常, 0以外 = 異常
    '
    '機能説明:
    '           　　XMLファイルを読み込み、
    '               1)申請データーから対象
    '                   に印字内容を設定する
    '******************************************************************************
    Function SetXML10532(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        'ファイル生成　戻り値

        '返し値
        Dim intRtn As Short

        Dim intErrInfo As Short

        'ファイル名調整用バッファ
        Dim strNewFilePath As String
        ' After saving, this receives the bare file name of the working copy. That name is both
        ' the name used in the set folder and the value reported back to the caller.
        Dim strNewFileName As String
        Dim strSourceFilePath As String

        '項目名の親ノード
        Dim mChildName As String

        'XML　OBJ保存用
        Dim objXMLdoc As New MSXML2.DOMDocument60
        ' objNode is the base node that every item path below is written against. It is cleared
        ' before loading and again on both exits.
        Dim objNode As MSXML2.IXMLDOMNode = Nothing

        intErrInfo = -1 'エラー情報用インデックス

        'データー反映

        'XMLファイルのオープン
        objNode = Nothing

        'XMLファイルのパス作成
        strSourceFilePath = My.Application.Info.DirectoryPath & "\XML\495000010532009094.xml"

        ' The template is copied to a working file with the _01 suffix. Every later load and save
        ' targets that copy, so this function never writes to the template. No error handler is
        ' active, so if the copy throws, the exception goes straight to the caller with no
        ' ErrLogMake entry and no -1 return.
        VB.FileSystem.FileCopy(strSourceFilePath, My.Application.Info.DirectoryPath & "\XML\495000010532009094_01.xml")

        ' The path is rebuilt from the same string as the FileCopy destination. Both must stay
        ' identical, or XMLLoad would open a different file from the one just copied.
        strNewFilePath = My.Application.Info.DirectoryPath & "\XML\495000010532009094_01.xml"

        'XMLファイルを読込む
        intRtn = XMLLoad(strNewFilePath, "DataRoot", objXMLdoc, objNode)

        'データコピー
        If intRtn <> 0 Then         'エラーならセット出力中止。

            ' A load failure is logged as -42 before any cell is written, so nothing is saved or
            ' moved for this set.
            Call ErrLogMake(-42, intSinseiNum, "")

            ' All failure paths share the label at the end, which releases the XML references and
            ' returns -1.
            GoTo LINE_SET_ERR_RETURN
        End If

        ' G00001-A-250054-001_１ ここから
        mChildName = "G00001-A-250054-001_1/"

        '8あて先
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Each item follows the same pattern. A cell whose trimmed text is empty is skipped,
            ' so that node keeps whatever the template holds. Otherwise the untrimmed text is
            ' written. For example, a cell holding "  " is skipped, but " A " is written as " A "
            ' with its spaces.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), mChildName & "あて先", objNode)
            ' The function's own return variable starts at 0 as a Short and serves as a running
            ' total of XMLItemWrite results. It is checked once after all items, so a failing
            ' write does not stop the later ones.
            SetXML10532 = SetXML10532 + intRtn
        End If

        '24-1提出年月日/年号
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            ' Cells 4 to 7 split one date into 年号, 年, 月 and 日, and each part is written to its own
            ' child under the same date node.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), mChildName & "提出年月日/年号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '24-2提出年月日/年
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), mChildName & "提出年月日/年", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '24-3提出年月日/月
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), mChildName & "提出年月日/月", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '24-4提出年月日/日
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), mChildName & "提出年月日/日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '4事業所名称カタカナ
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), mChildName & "事業所名称カタカナ", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '4事業所名称
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), mChildName & "事業所名称", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '5-1郵便番号/配達局番号
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            ' Cells 10 and 11 carry the two parts of the postal code into separate children rather
            ' than one combined value.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), mChildName & "郵便番号/配達局番号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '5-2郵便番号/町域番号
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), mChildName & "郵便番号/町域番号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '6事業所所在地
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), mChildName & "事業所所在地", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '7電話番号
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), mChildName & "電話番号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '9-1設置年月日/年号
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), mChildName & "設置年月日/年号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '9-2設置年月日/年
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), mChildName & "設置年月日/年", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '9-3設置年月日/月
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), mChildName & "設置年月日/月", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '9-4設置年月日/日
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), mChildName & "設置年月日/日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '14-1労働保険番号/府県
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            ' Cells 18 to 22 fill the five parts of the 労働保険番号 in order. If the input layout
            ' changes, the cell index and the item path must change together.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), mChildName & "労働保険番号/府県", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '14-2労働保険番号/所掌
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), mChildName & "労働保険番号/所掌", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '14-3労働保険番号/管轄
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), mChildName & "労働保険番号/管轄", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '14-4労働保険番号/基幹番号
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), mChildName & "労働保険番号/基幹番号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '14-5労働保険番号/枝番号
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), mChildName & "労働保険番号/枝番号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '10事業主/住所フリガナ
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            ' The numbers in the Japanese comments follow the form, not the input. Cell 23 is read
            ' right after cell 22 even though its comment number, 10, is lower.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), mChildName & "事業主/住所フリガナ", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '10事業主/住所
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), mChildName & "事業主/住所", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-1事業主/名称フリガナ
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), mChildName & "事業主/名称フリガナ", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-1事業主/名称
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), mChildName & "事業主/名称", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-3事業主/氏名フリガナ
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), mChildName & "事業主/氏名フリガナ", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-4事業主/氏名
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), mChildName & "事業主/氏名", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '11事業概要
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), mChildName & "事業概要", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '16-1事業開始年月日/年号
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), mChildName & "事業開始年月日/年号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '16-2事業開始年月日/年
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), mChildName & "事業開始年月日/年", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '16-3事業開始年月日/月
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), mChildName & "事業開始年月日/月", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '16-4事業開始年月日/日
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), mChildName & "事業開始年月日/日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17常時使用労働者数
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ' Counts such as 常時使用労働者数 are written as text exactly as read. No numeric check is
            ' made here.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), mChildName & "常時使用労働者数", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17雇用保険被保険者数/一般
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), mChildName & "雇用保険被保険者数/一般", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17雇用保険被保険者数/日雇
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), mChildName & "雇用保険被保険者数/日雇", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-賃金支払関係/賃金締切日
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), mChildName & "賃金支払関係/賃金締切日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-賃金支払関係/賃金支払日当翌
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), mChildName & "賃金支払関係/賃金支払日当翌", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '17-賃金支払関係/賃金支払日
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), mChildName & "賃金支払関係/賃金支払日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '18-1雇用保険担当課名/課
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), mChildName & "雇用保険担当課名/課", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '18-2雇用保険担当課名/係
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), mChildName & "雇用保険担当課名/係", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '18-3社会保険加入状況/健康保険
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), mChildName & "社会保険加入状況/健康保険", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '18-4社会保険加入状況/厚生年金保険
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), mChildName & "社会保険加入状況/厚生年金保険", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '18-4社会保険加入状況/労災保険
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), mChildName & "社会保険加入状況/労災保険", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '19備考
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), mChildName & "備考", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        ' G00001-A-250054-001_１ ここまで

        ' G00001-A-250054-001_２ ここから
        mChildName = "G00001-A-250054-001_2/"

        '1【労働保険事務組合記載欄】/所在地
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            ' From cell 46 on, the base path switches to the second group. The same relative name
            ' would land under G00001-A-250054-001_2 rather than _1.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), mChildName & "労働保険事務組合記載欄/所在地", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/名称
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(47), mChildName & "労働保険事務組合記載欄/名称", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/代表者氏名
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), mChildName & "労働保険事務組合記載欄/代表者氏名", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託開始年月日/年号
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), mChildName & "労働保険事務組合記載欄/委託開始年月日/年号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託開始年月日/年
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), mChildName & "労働保険事務組合記載欄/委託開始年月日/年", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託開始年月日/月
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), mChildName & "労働保険事務組合記載欄/委託開始年月日/月", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託開始年月日/日
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(52), mChildName & "労働保険事務組合記載欄/委託開始年月日/日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託解除年月日/年号
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), mChildName & "労働保険事務組合記載欄/委託解除年月日/年号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託解除年月日/年
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), mChildName & "労働保険事務組合記載欄/委託解除年月日/年", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託解除年月日/月
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), mChildName & "労働保険事務組合記載欄/委託解除年月日/月", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '1【労働保険事務組合記載欄】/委託解除年月日/日
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), mChildName & "労働保険事務組合記載欄/委託解除年月日/日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/作成年月日/年号
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), mChildName & "社会保険労務士記載欄/作成年月日/年号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/作成年月日/年
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), mChildName & "社会保険労務士記載欄/作成年月日/年", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/作成年月日/月
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), mChildName & "社会保険労務士記載欄/作成年月日/月", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/作成年月日/日
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), mChildName & "社会保険労務士記載欄/作成年月日/日", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/提出代行者事務代理者の表示
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), mChildName & "社会保険労務士記載欄/提出代行者事務代理者の表示", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/氏名
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(62), mChildName & "社会保険労務士記載欄/氏名", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/社会保険労務士記載欄_電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            ' The three phone parts sit under a child whose name repeats its parent's name with a
            ' suffix. The path string must match the template's node names exactly, including the
            ' underscore.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), mChildName & "社会保険労務士記載欄/社会保険労務士記載欄_電話番号/市外局番", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/社会保険労務士記載欄_電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), mChildName & "社会保険労務士記載欄/社会保険労務士記載欄_電話番号/市内局番", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '2【社会保険労務士記載欄】/社会保険労務士記載欄_電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), mChildName & "社会保険労務士記載欄/社会保険労務士記載欄_電話番号/加入者番号", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        '3付記欄
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            ' Cell 66 is the last input column read, and its node is placed under 社会保険労務士記載欄/付記欄.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), mChildName & "社会保険労務士記載欄/付記欄", objNode)
            SetXML10532 = SetXML10532 + intRtn
        End If

        ' G00001-A-250054-001_２ ここまで

        If SetXML10532 <> 0 Then         'エラーならセット出力中止。

            ' A nonzero total means at least one write returned something other than 0. For
            ' example, results 0, 0 and -1 sum to -1, so -40 is logged and the document is not
            ' saved.
            Call ErrLogMake(-40, intSinseiNum, "")

            GoTo LINE_SET_ERR_RETURN
        End If


        'ファイル保存処理
        intRtn = XMLSave(strNewFilePath, objXMLdoc)

        'XMLファイルの保存
        If intRtn <> 0 Then

            ' A save failure is logged as -46. The working copy stays in the XML folder and is not
            ' moved into a set folder.
            Call ErrLogMake(-46, intSinseiNum, "")

            GoTo LINE_SET_ERR_RETURN
        End If

        ' GetFileName strips the folder from the working path. The name, not the full path, is
        ' what gets passed along for placement under the set's folder and recorded for the caller.
        strNewFileName = GetFileName(strNewFilePath)

        'セット格納場所の指定
        '(必ずセット単位で行う、でないと容量によっては直接同名ファイルが生成される)
        intRtn = AppointSetFolder(strNewFilePath, intSinSetNum + 1, strNewFileName)

        'ファイル移動失敗
        If intRtn <> 0 Then

            ' -41 means the file could not be placed in its set folder. strSinseiUnit keeps its
            ' previous name here because the assignment below is skipped.
            Call ErrLogMake(-41, intSinseiNum, "")

            GoTo LINE_SET_ERR_RETURN
        End If

        ' strSinseiUnit is passed ByRef, so the caller sees the new file name only after both the
        ' save and the placement have succeeded.
        strSinseiUnit.strSinseiFileName = strNewFileName
        ' The log line uses the same one-based set number given to AppointSetFolder. For
        ' intSinSetNum 0, the message begins "1 セット目".
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'オブジェクト破棄

        objNode = Nothing
        ' Both references are released before returning, so the document object is not held after
        ' the file has been saved and moved.
        objXMLdoc = Nothing


        '正常終了
        SetXML10532 = 0
        ' Any run reaching this point already had a write total of 0. The explicit reset above
        ' still fixes the success value at exactly 0.
        Exit Function

' This is the shared exit for codes -42, -40, -46 and -41. Each of those paths has already written
' its log entry before jumping here.
LINE_SET_ERR_RETURN:

        ' References are released here as on the success path, so a failed set does not hold the
        ' loaded document.
        objNode = Nothing
        objXMLdoc = Nothing

        '異常終了　セットの戻り値
        SetXML10532 = -1
        ' Any checked failure returns -1, whichever step failed and whatever the summed write
        ' results were. Callers must read the error log to tell the cases apart.
        Exit Function

    End Function

End Module
