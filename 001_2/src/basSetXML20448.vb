' Builds one application XML file from a single input row. A fixed template is copied to a working
' file, which is then loaded with XMLLoad, filled item by item from the row's cells with
' XMLItemWrite, saved with XMLSave, and placed into the numbered set folder by AppointSetFolder.
' Each stage runs only if the previous one succeeded; a failure logs a code through ErrLogMake and
' leaves the function returning -1. Only after every stage succeeds is the bare file name stored
' in the caller's unit record, a completion message written with GSLogOut, and 0 returned.
Imports MSXML2
'労保用　申請書XMLファイル作成処理
Module basSetXML20448
    ''' <summary>
    ''' Takes the row's cells (indexed by position in strFileCellData), a zero-based set index and
    ''' the caller's unit record, which receives the file name only on success. Returns 0 when the
    ''' file was built, saved and placed, and -1 on any failure.
    ''' </summary>
    Public Function SetXML20448(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' The document object and the node handle rep live for the whole call. rep starts as
        ' Nothing, is passed to XMLLoad along with the document, and every later item write goes
        ' through it.
        Dim XMLDoc As DOMDocument60 = New DOMDocument60Class
        Dim rep As IXMLDOMNode = Nothing

        Dim intRet As Short
        Dim strSinseiFileNameXML As String
        Dim strTemplateFileNameXML As String
        Dim strMsgText As String
        Dim strMyNo As String

        ' The result defaults to -1, so every Exit Function below reports failure without setting
        ' the value again.
        SetXML20448 = -1

        ' The template sits in the XML folder under the application directory; its name is fixed
        ' for this form.
        strTemplateFileNameXML = My.Application.Info.DirectoryPath & "\XML\495000020448029990.xml"

        ' Work is done on a copy, and the load and save below both target the copy, so this
        ' function never writes to the template itself. Each call copies to the same fixed name;
        ' the set number is added only when AppointSetFolder places the file.
        FileCopy(strTemplateFileNameXML, My.Application.Info.DirectoryPath & "\XML\495000020448029990_01.xml")
        strSinseiFileNameXML = My.Application.Info.DirectoryPath & "\XML\495000020448029990_01.xml"

        ' The second argument is the path of the element that the items are written under. A
        ' nonzero return is a failed load, and nothing further is done.
        intRet = XMLLoad(strSinseiFileNameXML, "DataRoot/G00006-A-250046-001_1", XMLDoc, rep)
        If intRet <> 0 Then
            'XMLファイルロード失敗
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If


        ' errCount starts at 0 (the Short default) and adds up the return values of the item
        ' writes. It is checked once after all items, so one failing item does not stop the later
        ' items from being written.
        Dim errCount As Short

        '################
        '帳票項目XML書込
        '################

        '資格喪失届
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Trim is used only for the test: cells that are empty or hold only spaces produce no
            ' write, but a cell that passes is written with its original, untrimmed value.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(3), "資格喪失届", rep)
            errCount = errCount + intRet
        End If
        '氏名変更届
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(4), "氏名変更届", rep)
            errCount = errCount + intRet
        End If
        '被保険者番号／被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            ' Item names are passed as literal strings. The slash-separated form names a sub-item
            ' within a group, here the 4-digit part of the insured number, followed by the 6-digit
            ' part and the check digit from cells 6 and 7.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号4桁", rep)
            errCount = errCount + intRet
        End If
        '被保険者番号／被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号6桁", rep)
            errCount = errCount + intRet
        End If
        '被保険者番号／被保険者番号CD
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者番号/被保険者番号CD", rep)
            errCount = errCount + intRet
        End If
        '事業所番号／事業所番号4桁
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", rep)
            errCount = errCount + intRet
        End If
        '事業所番号／事業所番号6桁
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", rep)
            errCount = errCount + intRet
        End If
        '事業所番号／事業所番号CD
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", rep)
            errCount = errCount + intRet
        End If
        '資格取得年月日／年号
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            ' Dates arrive split into separate era, year, month and day cells (here cells 11 to
            ' 14). Each part is written on its own, so a date with only some cells filled gets
            ' only those parts written.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(11), "資格取得年月日/年号", rep)
            errCount = errCount + intRet
        End If
        '資格取得年月日／年
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(12), "資格取得年月日/年", rep)
            errCount = errCount + intRet
        End If
        '資格取得年月日／月
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/月", rep)
            errCount = errCount + intRet
        End If
        '資格取得年月日／日
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/日", rep)
            errCount = errCount + intRet
        End If
        '離職年月日／年号
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(15), "離職年月日/年号", rep)
            errCount = errCount + intRet
        End If
        '離職年月日／年
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(16), "離職年月日/年", rep)
            errCount = errCount + intRet
        End If
        '離職年月日／月
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(17), "離職年月日/月", rep)
            errCount = errCount + intRet
        End If
        '離職年月日／日
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(18), "離職年月日/日", rep)
            errCount = errCount + intRet
        End If
        '喪失原因
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(19), "喪失原因", rep)
            errCount = errCount + intRet
        End If
        '離職票交付希望
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(20), "離職票交付希望", rep)
            errCount = errCount + intRet
        End If
        '変更後漢字氏名
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(21), "変更後漢字氏名", rep)
            errCount = errCount + intRet
        End If
        '変更後カナ氏名
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(22), "変更後カナ氏名", rep)
            errCount = errCount + intRet
        End If
        '補充採用予定の有無
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(23), "補充採用予定の有無", rep)
            errCount = errCount + intRet
        End If
        '性別
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            ' Cell 24 is skipped at this point and written later under 被保険者氏名. Cells 27 to 30 are
            ' not read anywhere in this function.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(25), "性別", rep)
            errCount = errCount + intRet
        End If
        '住所又は居所
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(26), "住所又は居所", rep)
            errCount = errCount + intRet
        End If
        '被保険者でなくなったことの原因
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(31), "被保険者でなくなったことの原因", rep)
            errCount = errCount + intRet
        End If
        '所定労働時間／時間
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(32), "所定労働時間/時間", rep)
            errCount = errCount + intRet
        End If
        '所定労働時間／分
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(33), "所定労働時間/分", rep)
            errCount = errCount + intRet
        End If
        '第7条第1項
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(34), "第7条第1項", rep)
            errCount = errCount + intRet
        End If
        '第14条第1項
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(35), "第14条第1項", rep)
            errCount = errCount + intRet
        End If
        '事業主／住所
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(36), "事業主/住所", rep)
            errCount = errCount + intRet
        End If
        '事業主／あて先
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            ' Cell 37 is not read; the 事業主 address comes from cell 36 and the addressee from cell
            ' 38.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(38), "事業主/あて先", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／作成年月日／年号
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／作成年月日／年
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／作成年月日／月
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／作成年月日／日
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／提出代行者事務代理者の表示
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／氏名
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", rep)
            errCount = errCount + intRet
        End If
        '社会保険労務士記載欄／付記欄
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", rep)
            errCount = errCount + intRet
        End If
        '被保険者氏名
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            ' The insured person's name comes from cell 24. It is written after the 社会保険労務士 block,
            ' out of cell-index order, so keep this block if the items are reordered by index.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者氏名", rep)
            errCount = errCount + intRet
        End If
        '生年月日／年号
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            ' Cells 49 and 50 are not read; the birth date starts at cell 51.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(51), "生年月日/年号", rep)
            errCount = errCount + intRet
        End If
        '生年月日／年
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(52), "生年月日/年", rep)
            errCount = errCount + intRet
        End If
        '生年月日／月
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(53), "生年月日/月", rep)
            errCount = errCount + intRet
        End If
        '生年月日／日
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(54), "生年月日/日", rep)
            errCount = errCount + intRet
        End If
        '事業所名略称
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名略称", rep)
            errCount = errCount + intRet
        End If
        '事業主／氏名
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", rep)
            errCount = errCount + intRet
        End If
        '事業主／電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", rep)
            errCount = errCount + intRet
        End If
        '事業主／電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", rep)
            errCount = errCount + intRet
        End If
        '事業主／電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", rep)
            errCount = errCount + intRet
        End If
        '届出年月日／年号
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(60), "届出年月日/年号", rep)
            errCount = errCount + intRet
        End If
        '届出年月日／年
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(61), "届出年月日/年", rep)
            errCount = errCount + intRet
        End If
        '届出年月日／月
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(62), "届出年月日/月", rep)
            errCount = errCount + intRet
        End If
        '届出年月日／日
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(63), "届出年月日/日", rep)
            errCount = errCount + intRet
        End If
        '国籍_地域
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(64), "国籍_地域", rep)
            errCount = errCount + intRet
        End If
        '在留資格
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(65), "在留資格", rep)
            errCount = errCount + intRet
        End If
        '在留期間／年
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(66), "在留期間/年", rep)
            errCount = errCount + intRet
        End If
        '在留期間／月
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(67), "在留期間/月", rep)
            errCount = errCount + intRet
        End If
        '在留期間／日
        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(68), "在留期間/日", rep)
            errCount = errCount + intRet
        End If
        '取得時被保険者種類
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            ' Cells 69 and 70 are not read; this item comes from cell 71.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(71), "取得時被保険者種類", rep)
            errCount = errCount + intRet
        End If
        '個人番号1桁目～11桁目 + 12桁目
        If Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "" Then
            ' The personal number is split across two cells that are not next to each other: cell
            ' 72 for digits 1 to 11 and cell 78 for digit 12. Each cell goes through MyNoDec and
            ' the two results are joined in that order. The Or means that one filled cell is
            ' enough to trigger the write, and MyNoDec is then still called on the other, blank
            ' cell and its result appended.
            strMyNo = MyNoDec(strFileLineData.strFileCellData(72)) & MyNoDec(strFileLineData.strFileCellData(78))
            intRet = XMLItemWrite(strMyNo, "個人番号", rep)
            errCount = errCount + intRet
        End If

        '管轄安定所番号
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            ' The remaining items read cells 73 to 77 in order; cell 78 was already used for the
            ' twelfth digit of the personal number above.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(73), "管轄安定所番号", rep)
            errCount = errCount + intRet
        End If
        '雇用形態
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(74), "雇用形態", rep)
            errCount = errCount + intRet
        End If
        '被保険者氏名ローマ字
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(75), "被保険者氏名ローマ字", rep)
            errCount = errCount + intRet
        End If
        '派遣･請負就労区分
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            ' The item name uses an underscore where the comment above has a middle dot. The
            ' string passed here is the one XMLItemWrite receives, so edit the item name, not the
            ' comment, when matching the template.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(76), "派遣_請負就労区分", rep)
            errCount = errCount + intRet
        End If
        '在留資格「不明」理由
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            ' Likewise, the 「」 in the comment become an underscore in the item name actually
            ' written.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(77), "在留資格_不明理由", rep)
            errCount = errCount + intRet
        End If

        ' Any nonzero total means at least one item write reported a problem. The document is then
        ' not saved, so the working copy on disk keeps only the copied template content.
        If errCount <> 0 Then
            '帳票項目XML書込失敗
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Both object references are cleared before returning on this path and on the later
            ' ones.
            rep = Nothing
            XMLDoc = Nothing
            Exit Function
        End If


        '########################
        '申請書XMLファイルへ保存
        '########################
        intRet = XMLSave(strSinseiFileNameXML, XMLDoc)
        ' The save writes the filled document back over the working copy loaded above. A nonzero
        ' return stops the function before the file is placed in a set folder.
        If intRet <> 0 Then
            '申請書XMLファイル保存失敗
            Call ErrLogMake(-46, intSinseiNum, "")
            rep = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        '########################
        '申請書XMLファイルセットフォルダへ書き込み
        '########################
        Dim strSinseiFileNameNotPath As String

        ' The name without its directory is used twice: as the target name in the set folder and
        ' as the value recorded in strSinseiUnit.
        strSinseiFileNameNotPath = GetFileName(strSinseiFileNameXML)

        ' Set folders are numbered from 1 while intSinSetNum is zero-based. For example,
        ' intSinSetNum = 2 passes 3 here, and the completion message below reads "3 セット目".
        intRet = AppointSetFolder(strSinseiFileNameXML, intSinSetNum + 1, strSinseiFileNameNotPath)
        If intRet <> 0 Then
            '申請書XMLファイルセットフォルダへ書き込みに失敗
            Call ErrLogMake(-41, intSinseiNum, "")
            rep = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        ' The unit record is updated only on this path, after placement succeeded, so a failed
        ' call leaves strSinseiFileName as it was.
        strSinseiUnit.strSinseiFileName = strSinseiFileNameNotPath

        ' The + is evaluated before &, so the set number is incremented as a number first and then
        ' joined to the text. For intSinSetNum = 0 this gives "1 セット目 申請書ファイル作成 完了!".
        strMsgText = intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!"

        ' The completion message is logged only when every stage above has succeeded.
        Call GSLogOut(strMsgText)

        rep = Nothing
        XMLDoc = Nothing

        ' This is the only place the result becomes 0; every other exit keeps the -1 set at the
        ' start.
        SetXML20448 = 0

    End Function

End Module
