' Builds one XML submission file from a single parsed input line by filling a copy of a fixed XML
' template. The function copies the template to a working file, loads it and finds the data-set
' node, then writes each non-blank cell of strFileLineData.strFileCellData into a named item
' through XMLItemWrite, summing the return codes. Only when that sum is 0 does it save the
' document, move the file into the folder for set number intSinSetNum + 1 and record the file name
' in strSinseiUnit. Any failing stage logs an error code through ErrLogMake and leaves the result
' at -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds only SetXML20449_1, and all of its working state is local, so every call starts again from
''' a fresh copy of the template.
''' </summary>
Module basSetXML20449_1
	''' <summary>
	''' Returns 0 once the file has been saved, moved and its name stored in
	''' strSinseiUnit.strSinseiFileName, otherwise -1. intSinSetNum is zero-based: the value plus
	''' one names the destination set in AppointSetFolder and in the completion log, so passing 0
	''' produces set 1. strSinseiUnit is changed only on success. Cells are read by fixed index, so
	''' the caller's line layout must match the indices used below.
	''' </summary>
	Public Function SetXML20449_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' 機能      : 全項目の出力 Type(20)
        ' 　　　　　　 [被保険者資格喪失届]
        '
        ' 返り値    : 0           ; 正常
        '
        ' 機能説明  : なし
        ' 引き数    : strFileLineData; O ;
        '
        ' 備考      : なし
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        ' 一括届書ＤＦは使用時だけ生成

        Dim objXmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        ' Filled by XMLLoad from the data-set path, and then handed to every XMLItemWrite call
        ' below, so all items land under that one node.
        Dim nodeXMLReadTarget As MSXML2.IXMLDOMNode
        ' strSinseiSetFile first holds the template path and is later reused to hold only the bare
        ' file name of the finished file.
        Dim strSinseiLoadFile, strSinseiSetFile As String
        ' intWriteCount accumulates the return codes of all item writes. intRet is reused for each
        ' helper's return code in turn.
        Dim intWriteCount, intRet As Short

        nodeXMLReadTarget = Nothing
        ' Failure is the default, so every GoTo to the exit label returns -1. Only the assignment
        ' after a successful move sets 0.
        SetXML20449_1 = -1

        ' The template in the XML folder beside the executable is never loaded or saved by this
        ' function. All edits go to a copy.
        strSinseiSetFile = My.Application.Info.DirectoryPath & "\XML\" & "495000020449029991.xml"

        ' Copies the template to a fixed working name in the same folder, leaving the template
        ' untouched for the next line. There is no On Error handler, so if the copy raises an
        ' exception it goes to the caller instead of taking the -1 path.
        FileCopy(strSinseiSetFile, My.Application.Info.DirectoryPath & "\XML\" & "495000020449029991_01.xml")

        ' This working copy is the file that is loaded, filled, saved over and finally handed to
        ' AppointSetFolder.
        strSinseiLoadFile = My.Application.Info.DirectoryPath & "\XML\" & "495000020449029991_01.xml"

        '保存場所にxmlファイルをコピー

        ' XMLファイルのロード＋項目存在チェック（XMLSub 4）
        '項目の存在チェックを行う　point:データセット部"DataRoot/A-250046-003_1" 1つ目の場合
        intRet = XMLLoad(strSinseiLoadFile, "DataRoot/A-250046-003_1", objXmlDoc, nodeXMLReadTarget)

        ' A nonzero result means the load or the check for the data-set node failed. Nothing is
        ' written in that case.
        If intRet <> 0 Then
            ' The number sent with every error code is intSinseiNum, a variable declared outside
            ' this function. It is not the intSinSetNum parameter.
            Call ErrLogMake(-42, intSinseiNum, "")
            ' Skips the writes, the save and the move. The result stays at -1 and the cleanup
            ' still runs.
            GoTo EXIT_SetXML20449_1
        End If

        ' Reset before the first write. The numbered GSLogOut checkpoints below print the running
        ' sum, so the first checkpoint that shows a nonzero value places the failing write between
        ' it and the checkpoint before it.
        intWriteCount = 0
        ' Checkpoint ★1 runs right after a successful load, before any write, and so it always
        ' logs 0.
        Call GSLogOut("★1 [" & intWriteCount.ToString & "]")

        '被保険者資格喪失届
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Every block follows the same pattern. A cell whose trimmed text is empty is skipped.
            ' Otherwise the cell's untrimmed value is written under the given item name, and the
            ' return code is added to intWriteCount.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(3), "資格喪失届", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '氏名変更届
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(4), "氏名変更届", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '被保険者番号／被保険者番号... 4桁
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            ' Item names that contain slashes pass a nested item name as one string. The insured
            ' person's number is split over three cells: the 4-digit part in cell 5, the 6-digit
            ' part in cell 6 and the check digit in cell 7.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号4桁", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '被保険者番号／被保険者番号... 6桁
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号6桁", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        '被保険者番号／被保険者番号... ＣＤ
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者番号/被保険者番号CD", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業所番号／事業所番号... 4桁
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            ' The office number uses the same three-part split, taken from cells 8, 9 and 10.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業所番号／事業所番号... 6桁
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        '事業所番号／事業所番号... ＣＤ
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '資格取得年月日／年号
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            ' Each date in this form comes as four separate cells: era, year, month and day. For
            ' the acquisition date these are cells 11 to 14.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(11), "資格取得年月日/年号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '資格取得年月日／年
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(12), "資格取得年月日/年", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '資格取得年月日／月
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/月", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '資格取得年月日／日
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/日", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        ' Checkpoint ★2 follows the acquisition-date group. Comparing it with ★1 and ★3 narrows a
        ' failed write to one group.
        Call GSLogOut("★2 [" & intWriteCount.ToString & "]")

        '離職年月日／年号
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            ' The separation date uses cells 15 to 18 in the same era, year, month and day order.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(15), "離職年月日/年号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '離職年月日／年
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(16), "離職年月日/年", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '離職年月日／月
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(17), "離職年月日/月", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '離職年月日／日
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(18), "離職年月日/日", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★3 [" & intWriteCount.ToString & "]")

        '喪失原因
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(19), "喪失原因", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '離職票交付希望
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(20), "離職票交付希望", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '変更後漢字氏名
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(21), "変更後漢字氏名", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '変更後カナ氏名
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(22), "変更後カナ氏名", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '補充採用予定の有無
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(23), "補充採用予定の有無", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '性別
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            ' The index jumps here from 23 to 25. Cell 24 is written further down, after cell 48.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(25), "性別", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '住所又は居所
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(26), "住所又は居所", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '被保険者でなくなったことの原因
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            ' Cells 27 to 30 are not read by this function. The next item comes from cell 31.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(31), "被保険者でなくなったことの原因", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '所定労働時間／時間
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(32), "所定労働時間/時間", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '所定労働時間／分
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(33), "所定労働時間/分", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '第7条第1項
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(34), "第7条第1項", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '第14条第1項
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(35), "第14条第1項", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業主／住所
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(36), "事業主/住所", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業主／...あて先
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            ' Cell 37 is skipped. The employer's address is in cell 36, and the destination is in
            ' cell 38.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(38), "事業主/あて先", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 作成年月日／年号
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            ' Cells 39 to 48 fill the block for the labour and social security attorney: the
            ' preparation date, the agent indication, the name, a three-part telephone number and
            ' the remarks.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★4 [" & intWriteCount.ToString & "]")

        '社会保険労務士記載欄 作成年月日／年
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 作成年月日／月
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 作成年月日／日
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 提出代行者事務代理者の表示
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 氏名
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '社会保険労務士記載欄 付記欄
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '被保険者氏名
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            ' Cell 24 is written out of index order, after cell 48. The sum and the pass/fail test
            ' do not depend on this order. Only the checkpoint that covers this write is affected
            ' by it.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者氏名", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '生年月日／年号
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            ' Cells 49 and 50 are not read. The birth date comes from cells 51 to 54.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(51), "生年月日/年号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '生年月日／年
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(52), "生年月日/年", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '生年月日／月
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(53), "生年月日/月", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '生年月日／日
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(54), "生年月日/日", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業所名略称
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名略称", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業主／氏名
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業主／電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            ' The employer's telephone number is split into three cells, 57 to 59: area code,
            ' local exchange and subscriber number.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業主／電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '事業主／電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★5 [" & intWriteCount.ToString & "]")


        '届出年月日／年号
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            ' The filing date is the last four-part date, taken from cells 60 to 63.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(60), "届出年月日/年号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '届出年月日／年
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(61), "届出年月日/年", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '届出年月日／月
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(62), "届出年月日/月", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '届出年月日／日
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(63), "届出年月日/日", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★6 [" & intWriteCount.ToString & "]")

        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            ' Cells 64 to 68 hold the nationality or region, the residence status, and the year,
            ' month and day of the residence period. They are written the same way as the items
            ' above.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(64), "国籍_地域", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(65), "在留資格", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(66), "在留期間/年", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(67), "在留期間/月", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(68), "在留期間/日", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★7 [" & intWriteCount.ToString & "]")

        '管轄区分 10:東京、20:大阪
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            ' Cell 69 is not read. The jurisdiction code comes from cell 70.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(70), "管轄区分", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★8 [" & intWriteCount.ToString & "]")

        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            ' Cell 71 fills the item for the insured person's type at acquisition. Checkpoint ★9
            ' follows it alone.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(71), "取得時被保険者種類", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★9 [" & intWriteCount.ToString & "]")

        ' The individual number is stored in encoded form across two cells, 72 and 78. The item is
        ' written when either cell is non-blank. Both cells are then decoded and joined, cell 72
        ' first.
        If (Trim(strFileLineData.strFileCellData(72)) <> "") Or (Trim(strFileLineData.strFileCellData(78)) <> "") Then
            Dim strMyNo As String
            ' Both cells are decoded even when one of them is blank, and whatever
            ' MyNoEnDec.MyNoDec returns for that cell becomes part of the value. The decoded text
            ' is held only in strMyNo and passed to XMLItemWrite. It is not written back to the
            ' cells.
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            intRet = XMLItemWrite(strMyNo, "個人番号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        Call GSLogOut("★10 [" & intWriteCount.ToString & "]")

        '管轄安定所番号
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            ' Cells 73 to 77 are the last plain items: the jurisdiction office number, the
            ' employment type, the romanised name, the dispatch/contract work type and the reason
            ' the residence status is unknown.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(73), "管轄安定所番号", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '雇用形態
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(74), "雇用形態", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '被保険者氏名ローマ字
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(75), "被保険者氏名ローマ字", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '派遣_請負就労区分
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(76), "派遣_請負就労区分", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If

        '在留資格_不明理由
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(77), "在留資格_不明理由", nodeXMLReadTarget)
            intWriteCount = intWriteCount + intRet
        End If
        ' Checkpoint ★11 logs the final sum, the value that the test below checks.
        Call GSLogOut("★11 [" & intWriteCount.ToString & "]")

        ' A total of 0 is taken to mean that every write succeeded. Otherwise error -40 is logged
        ' and the document is not saved, so the working file on disk is left exactly as it was
        ' copied from the template.
        If intWriteCount <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            GoTo EXIT_SetXML20449_1
        End If

        'XMLファイルのセーブ (XMLSub 4)　XMLファイル名を渡してセーブする
        intRet = XMLSave(strSinseiLoadFile, objXmlDoc)
        ' Saving writes the filled in-memory document over the working copy. On failure, -46 is
        ' logged and the file is not moved.
        If intRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            GoTo EXIT_SetXML20449_1
        End If

        ' For example, a full path ending in \XML\x_01.xml leaves just x_01.xml. This is the name
        ' that both AppointSetFolder and the caller receive.
        strSinseiSetFile = GetFileName(strSinseiLoadFile)   'strSinseiSetFile = XMLファイルフルパス  => strSinseiSetFile = XMLファイル名

        'XMLファイル名を渡してファイルの移動（完成する70個のXMLファイル）
        intRet = AppointSetFolder(strSinseiLoadFile, intSinSetNum + 1, strSinseiSetFile)
        ' AppointSetFolder receives the full working path, the one-based set number and the bare
        ' name, so intSinSetNum = 2 targets set 3. A nonzero return logs -41 and leaves
        ' strSinseiUnit unchanged.
        If intRet <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            GoTo EXIT_SetXML20449_1
        End If

        ' Recorded only after AppointSetFolder returned 0, so the caller gets a file name only for
        ' a file that was saved and moved without error.
        strSinseiUnit.strSinseiFileName = strSinseiSetFile
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' This is the only place where 0 is set. Every earlier GoTo skips it.
        SetXML20449_1 = 0

EXIT_SetXML20449_1:
        ' Reached on the success path and on every GoTo failure path, releasing the node and
        ' document references. It is not reached when an exception is thrown.
        nodeXMLReadTarget = Nothing
        objXmlDoc = Nothing
        Exit Function

    End Function
End Module
