''' <summary>
''' Fills one application XML file from a single parsed input row and files it into a numbered set
''' folder. The method copies a blank template named after FileID to a working "_01" file and loads
''' it with XMLLoad. It then writes trimmed cells from strFileLineData.strFileCellData into named
''' nodes under three page sections, P1, P2 and P3, adding each write's return code into one running
''' total. If the total is zero, it saves the document with XMLSave and hands the file to
''' AppointSetFolder. Finally it stores the file name in the caller's unit record. Each failure logs
''' its own ErrLogMake code and returns -1; only a full run returns 0.
''' </summary>
Module basSetXML13520827_1

    ''' <summary>申請書XMLファイル作成【13520827 健康保険被扶養者（異動）届】</summary>
    Private Const FileID As String = "495013520827030631"

    ''' <summary>
    ''' strFileLineData supplies the cell values by column index, and intSinSetNum is the zero-based
    ''' set counter. strSinseiUnit is ByRef and receives the created file name, but only on success.
    ''' The Short result is 0 on success and -1 on any failure, so callers must check it before
    ''' using strSinseiUnit.strSinseiFileName.
    ''' </summary>
    Public Function SetXML13520827_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        Dim objDom As MSXML2.DOMDocument60
        Dim objCurrentNode As MSXML2.IXMLDOMNode
        Dim intRtn As Short
        Dim WkID As String
        Dim strWork As String
        Dim strFileName As String
        Dim strFilePath As String

        ' objCurrentNode stays Nothing until it is passed to XMLLoad. Every later SetXMLItemWrite
        ' call resolves its relative path against that node, so the load must come before any
        ' write.
        objDom = New MSXML2.DOMDocument60
        objCurrentNode = Nothing

        ' The return value starts as failure, so every Exit Function below returns -1 without
        ' setting it again. The last line of the method is the only place that sets it to 0.
        SetXML13520827_1 = -1

        ' Writes a marker to the log so that messages from this form's run can be told apart from
        ' those of other forms.
        GSLogOut("====> " & FileID)
        '-------------------------------------------
        '空XMLファイルロード
        '-------------------------------------------
        strWork = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        'XMLフォルダ内に作業用XMLファイルをコピー
        FileCopy(strWork, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        ' The working path is built only from FileID and the fixed "_01" suffix and does not
        ' depend on the set number. Every call for this form therefore loads, edits and saves the
        ' same file path.
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"
        '
        intRtn = XMLLoad(strFilePath, "DataRoot/A-330449-001_1", objDom, objCurrentNode)
        ' Any nonzero result from XMLLoad logs code -42 and returns -1. At this point nothing has
        ' been written, and the copied working file is left as it is on disk.
        If intRtn <> 0 Then
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        '--------------------------------------
        intRtn = 0
        '--------------------------------------

        'P1
        WkID = "P1_A-330449-001_1/"
        '  提出年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), WkID & "P1_提出年月日/P1_年", objCurrentNode)
        ' Each SetXMLItemWrite result is added to intRtn rather than checked on its own. Every
        ' item is therefore attempted, and only the single check after the P3 block decides
        ' whether the run failed. That check cannot tell which item caused the failure.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), WkID & "P1_提出年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), WkID & "P1_提出年月日/P1_日", objCurrentNode)

        ' The cell indices are not in column order. The prefecture code comes from cell 264, while
        ' the next two parts of the same office reference come from cells 20 and 21. A column
        ' change in the input layout must be matched index by index here.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), WkID & "P1_事業所整理記号x都道府県コード", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), WkID & "P1_事業所整理記号x郡市区記号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), WkID & "P1_事業所整理記号x事業所記号", objCurrentNode)

        ' The office postal code is written in two parts, cell 4 for the first part and cell 5 for
        ' the second. No formatting or joining is done in this code.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), WkID & "P1_事業所所在地x郵便番号x親番号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), WkID & "P1_事業所所在地x郵便番号x子番号", objCurrentNode)
        ' The office address, name and owner name come straight from cells 6, 7 and 8, each
        ' trimmed.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), WkID & "P1_事業所所在地", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), WkID & "P1_事業所名称", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), WkID & "P1_事業主氏名", objCurrentNode)

        ' The office phone number is written as three separate nodes from cells 9, 10 and 11.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), WkID & "P1_電話番号/P1_市外局番", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), WkID & "P1_電話番号/P1_局番", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), WkID & "P1_電話番号/P1_番号", objCurrentNode)

        ' Cell 15 goes to the representative-submitter node; an empty trimmed value is still
        ' passed to SetXMLItemWrite.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), WkID & "P1_社会保険労務士の提出代行者名", objCurrentNode)

        '  事業主確認欄
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(163)), WkID & "P1_事業主確認欄", objCurrentNode)
        ' The receipt date is written as year, month and day from cells 164 to 166, next to the
        ' confirmation field from cell 163.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(164)), WkID & "P1_事業主等受付年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(165)), WkID & "P1_事業主等受付年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(166)), WkID & "P1_事業主等受付年月日/P1_日", objCurrentNode)

        ' The application category comes from cell 29, which sits apart from the neighbouring
        ' indices used for the insured person.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), WkID & "P1_申請区分", objCurrentNode)

        '  被保険者整理番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), WkID & "P1_被保険者整理番号", objCurrentNode)
        '  被保険者　氏名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(167)), WkID & "P1_被保険者氏名xカナ氏名", objCurrentNode)
        ' The kana name comes from cell 167, far from the kanji name in cell 23, so both indices
        ' must be kept in step with the input layout.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), WkID & "P1_被保険者氏名x漢字氏名", objCurrentNode)
        '  被保険者　生年月日　日付
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), WkID & "P1_被保険者生年月日/P1_元号", objCurrentNode)
        ' The birth date is split into an era in cell 24, followed by year, month and day in cells
        ' 25 to 27.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), WkID & "P1_被保険者生年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), WkID & "P1_被保険者生年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), WkID & "P1_被保険者生年月日/P1_日", objCurrentNode)
        '  被保険者　性別
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), WkID & "P1_被保険者x性別", objCurrentNode)

        '  被保険者　個人番号または基礎年金番号
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            '  マイナンバー
            strWork = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(19))
        Else
            ' The fallback is chosen by whether cell 19 is blank after Trim. If it has content,
            ' the untrimmed cell 19 is passed to MyNoEnDec.MyNoDec. Otherwise cell 18 is used
            ' without Trim. For example, a cell 19 of only spaces trims to "" and selects cell 18.
            strWork = strFileLineData.strFileCellData(18)
        End If
        ' strWork is written as-is with no Trim, unlike the other items. Any spaces in cell 18, or
        ' in the MyNoDec result, reach the node unchanged.
        intRtn = intRtn + SetXMLItemWrite(strWork, WkID & "P1_被保険者x個人番号または基礎年金番号", objCurrentNode)

        ' The acquisition date takes its era from cell 168 but its year, month and day from cells
        ' 30 to 32.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(168)), WkID & "P1_被保険者x取得年月日/P1_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), WkID & "P1_被保険者x取得年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), WkID & "P1_被保険者x取得年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), WkID & "P1_被保険者x取得年月日/P1_日", objCurrentNode)

        '  被保険者　収入額
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), WkID & "P1_被保険者x収入額", objCurrentNode)
        '  被保険者　郵便番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), WkID & "P1_被保険者x住所x郵便番号x親番号", objCurrentNode)
        ' The insured person's postal code is written in two parts from cells 34 and 35, and the
        ' address comes from cell 37.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), WkID & "P1_被保険者x住所x郵便番号x子番号", objCurrentNode)
        '  被保険者　住所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), WkID & "P1_被保険者x住所", objCurrentNode)

        ' The notification date for the dependent spouse block uses cells 169 to 171 as year,
        ' month and day, with no era node.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(169)), WkID & "P1_第3号被保険者x届出年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(170)), WkID & "P1_第3号被保険者x届出年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(171)), WkID & "P1_第3号被保険者x届出年月日/P1_日", objCurrentNode)

        ' The spouse's kana and kanji names come from cells 172 and 173.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(172)), WkID & "P1_第3号被保険者氏名xカナ氏名", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(173)), WkID & "P1_第3号被保険者氏名x漢字氏名", objCurrentNode)

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(174)), WkID & "P1_第3号関係提出届委任区分", objCurrentNode)

        ' The spouse's birth date is written as era, year, month and day from cells 175 to 178.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(175)), WkID & "P1_第3号被保険者x生年月日/P1_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(176)), WkID & "P1_第3号被保険者x生年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(177)), WkID & "P1_第3号被保険者x生年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(178)), WkID & "P1_第3号被保険者x生年月日/P1_日", objCurrentNode)

        '  第３号被保険者　性別
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(179)), WkID & "P1_第3号被保険者x性別", objCurrentNode)

        '  第３号被保険者　個人番号または基礎年金番号
        If Trim(strFileLineData.strFileCellData(181)) <> "" Then
            '  マイナンバー
            strWork = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(181))
        Else
            ' This applies the same rule as the insured person's number, using cells 181 and 180.
            ' A non-blank trimmed cell 181 is decoded; otherwise the untrimmed cell 180 is used.
            strWork = strFileLineData.strFileCellData(180)
        End If
        ' As above, strWork is written without Trim.
        intRtn = intRtn + SetXMLItemWrite(strWork, WkID & "P1_第3号被保険者x個人番号または基礎年金番号", objCurrentNode)

        ' The foreign-national flag and the alias kana and kanji names come from cells 182 to 184.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(182)), WkID & "P1_第3号被保険者x外国籍", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(183)), WkID & "P1_第3号被保険者x外国人通称名xカナ氏名", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(184)), WkID & "P1_第3号被保険者x外国人通称名x漢字氏名", objCurrentNode)

        ' The spouse's cohabitation category comes from cell 185.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(185)), WkID & "P1_第3号被保険者x同居区分", objCurrentNode)

        '  郵便番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(186)), WkID & "P1_第3号被保険者x住所x郵便番号x親番号", objCurrentNode)
        ' The spouse's postal code second part comes from cell 187, and the address from cell 188.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(187)), WkID & "P1_第3号被保険者x住所x郵便番号x子番号", objCurrentNode)
        '  住所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(188)), WkID & "P1_第3号被保険者x住所", objCurrentNode)

        ' The spouse's phone number category comes from cell 189; the phone number itself follows
        ' in three parts from cells 190 to 192.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(189)), WkID & "P1_第3号被保険者x電話番号区分", objCurrentNode)

        '  電話番号
        ' "1-0-37-1"
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(190)), WkID & "P1_第3号被保険者x電話番号/P1_市外局番", objCurrentNode)
        ' "1-1-37-1"
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(191)), WkID & "P1_第3号被保険者x電話番号/P1_局番", objCurrentNode)
        ' "1-2-37-1"
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(192)), WkID & "P1_第3号被保険者x電話番号/P1_番号", objCurrentNode)

        ' The date the spouse gained this status is written as era, year, month and day from cells
        ' 193 to 196.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(193)), WkID & "P1_第3号被保険者になった日/P1_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(194)), WkID & "P1_第3号被保険者になった日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(195)), WkID & "P1_第3号被保険者になった日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(196)), WkID & "P1_第3号被保険者になった日/P1_日", objCurrentNode)

        ' The date the spouse lost this status is written from cells 197 to 200 in the same
        ' four-part layout.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(197)), WkID & "P1_第3号被保険者でなくなった日/P1_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(198)), WkID & "P1_第3号被保険者でなくなった日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(199)), WkID & "P1_第3号被保険者でなくなった日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(200)), WkID & "P1_第3号被保険者でなくなった日/P1_日", objCurrentNode)

        ' The reason code comes from cell 201.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(201)), WkID & "P1_第3号被保険者x該当非該当理由", objCurrentNode)

        ' The date of death uses cells 202 to 204 as year, month and day only.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(202)), WkID & "P1_第3号被保険者x死亡年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(203)), WkID & "P1_第3号被保険者x死亡年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(204)), WkID & "P1_第3号被保険者x死亡年月日/P1_日", objCurrentNode)

        ' Free-text "other" fields for the reason and occupation come from cells 205 and 207, and
        ' the occupation code from cell 206.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(205)), WkID & "P1_第3号被保険者x該当非該当理由xその他", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(206)), WkID & "P1_第3号被保険者x職業", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(207)), WkID & "P1_第3号被保険者職業xその他", objCurrentNode)
        '  第3号被保険者　収入額
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), WkID & "P1_第3号被保険者x収入額", objCurrentNode)
        ' The special-requirement block reads cells 265 to 280 almost in sequence. The income
        ' amount just before it comes from cell 16.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), WkID & "P1_第3号被保険者x特例要件該当非該当区分", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), WkID & "P1_第3号被保険者x特例要件該当年月日/P1_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), WkID & "P1_第3号被保険者x特例要件該当年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), WkID & "P1_第3号被保険者x特例要件該当年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), WkID & "P1_第3号被保険者x特例要件該当年月日/P1_日", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), WkID & "P1_第3号被保険者x特例要件該当理由", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), WkID & "P1_第3号被保険者x特例要件該当理由xその他", objCurrentNode)
        ' The non-applicable date uses cells 272 to 275 as era, year, month and day.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), WkID & "P1_第3号被保険者x特例要件非該当年月日/P1_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), WkID & "P1_第3号被保険者x特例要件非該当年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), WkID & "P1_第3号被保険者x特例要件非該当年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), WkID & "P1_第3号被保険者x特例要件非該当年月日/P1_日", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), WkID & "P1_第3号被保険者x特例要件非該当理由", objCurrentNode)
        ' The domestic move-in date uses cells 277 to 279 as year, month and day, and the related
        ' "other" text comes from cell 280.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), WkID & "P1_第3号被保険者x国内転入年月日/P1_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), WkID & "P1_第3号被保険者x国内転入年月日/P1_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), WkID & "P1_第3号被保険者x国内転入年月日/P1_日", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), WkID & "P1_第3号被保険者x特例要件非該当理由xその他", objCurrentNode)

        ' Remarks come from cell 208, relationship confirmation from cell 281, and type from cell
        ' 209, so the order in this block does not follow the cell order.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(208)), WkID & "P1_第3号被保険者x備考", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), WkID & "P1_第3号被保険者x続柄確認済", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(209)), WkID & "P1_第3号被保険者x種別", objCurrentNode)
        '  被扶養者でない配偶者の収入額
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(210)), WkID & "P1_被扶養者でない配偶者の収入額", objCurrentNode)
        ' The document title comes from cell 3 and is written last in P1. Its position in the
        ' template is set by the path, not by when it is written.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), WkID & "P1_標題", objCurrentNode)

        'P2
        WkID = "P2_A-330449-001_2/"
        ' The P2 section replaces the path prefix. Every path below resolves under the P2 node of
        ' the loaded template, and the first other dependant's name, birth date, sex and
        ' relationship come from cells 39 to 46.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), WkID & "P2_その他の被扶養者1x氏名xカナ氏名", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), WkID & "P2_その他の被扶養者1x氏名x漢字氏名", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), WkID & "P2_その他の被扶養者1x生年月日/P2_元号", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), WkID & "P2_その他の被扶養者1x生年月日/P2_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), WkID & "P2_その他の被扶養者1x生年月日/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), WkID & "P2_その他の被扶養者1x生年月日/P2_日", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), WkID & "P2_その他の被扶養者1x性別", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), WkID & "P2_その他の被扶養者1x続柄", objCurrentNode)
        '  個人番号
        strWork = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(211)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(212))

        ' Cells 211 and 212 are each passed through MyNoEnDec.MyNoDec and joined in that order
        ' into one string. This is done with no blank check, no fallback and no Trim, and the
        ' joined string is written to the personal number node.
        intRtn = intRtn + SetXMLItemWrite(strWork, WkID & "P2_その他の被扶養者1x個人番号", objCurrentNode)

        ' The cohabitation category comes from cell 217, and the postal code and address that
        ' follow come from cells 282 to 284.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), WkID & "P2_その他の被扶養者1x住所x同居区分", objCurrentNode)
        '  住所　郵便番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), WkID & "P2_その他の被扶養者1x住所x郵便番号x親番号", objCurrentNode)
        ' The second part of the postal code comes from cell 283, and the address from cell 284.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), WkID & "P2_その他の被扶養者1x住所x郵便番号x子番号", objCurrentNode)
        '  その他の被扶養者1　住所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), WkID & "P2_その他の被扶養者1x住所", objCurrentNode)
        '  その他の被扶養者1　になった年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), WkID & "P2_その他の被扶養者になった日1/P2_元号", objCurrentNode)
        ' The era comes from cell 220, but year, month and day come from cells 50 to 52, so one
        ' date is assembled from two separate ranges.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), WkID & "P2_その他の被扶養者になった日1/P2_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), WkID & "P2_その他の被扶養者になった日1/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), WkID & "P2_その他の被扶養者になった日1/P2_日", objCurrentNode)
        '  その他の被扶養者1　職業
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), WkID & "P2_その他の被扶養者1x職業", objCurrentNode)
        ' The school year comes from cell 223 and the occupation "other" text from cell 226, after
        ' the occupation code from cell 47.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), WkID & "P2_その他の被扶養者1x学年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), WkID & "P2_その他の被扶養者1x職業xその他", objCurrentNode)

        '  その他の被扶養者1　収入額
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), WkID & "P2_その他の被扶養者1x収入額", objCurrentNode)

        '  その他の被扶養者1　でなくなった年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), WkID & "P2_その他の被扶養者でなくなった日1/P2_元号", objCurrentNode)
        ' This date follows the same split as the date above: the era comes from cell 229, and
        ' year, month and day from cells 53 to 55.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), WkID & "P2_その他の被扶養者でなくなった日1/P2_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), WkID & "P2_その他の被扶養者でなくなった日1/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), WkID & "P2_その他の被扶養者でなくなった日1/P2_日", objCurrentNode)

        '  該当非該当 (1 該当　2 非該当)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), WkID & "P2_その他の被扶養者1x該当非該当理由", objCurrentNode)
        '  その他の被扶養者1　　理由xその他
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), WkID & "P2_その他の被扶養者1x理由xその他", objCurrentNode)
        '  その他の被扶養者1　　扶養が必要と認められる理由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), WkID & "P2_その他の被扶養者1x備考", objCurrentNode)
        '  その他の被扶養者1　　続柄確認済
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), WkID & "P2_その他の被扶養者1x続柄確認済", objCurrentNode)
        '  その他の被扶養者1　　特例要件該当非該当区分
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), WkID & "P2_その他の被扶養者1x特例要件該当非該当区分", objCurrentNode)
        '  その他の被扶養者1　　特例要件該当理由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), WkID & "P2_その他の被扶養者1x特例要件該当理由", objCurrentNode)
        '  その他の被扶養者1　　特例該当理由xその他
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), WkID & "P2_その他の被扶養者1x特例該当理由xその他", objCurrentNode)
        '  その他の被扶養者1　　特例要件非該当理由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), WkID & "P2_その他の被扶養者1x特例要件非該当理由", objCurrentNode)
        '  その他の被扶養者1　　国内転入年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), WkID & "P2_その他の被扶養者1x国内転入年月日/P2_年", objCurrentNode)
        ' The move-in date for dependant 1 uses cells 290 to 292, and the "other" text that
        ' follows comes from cell 293.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), WkID & "P2_その他の被扶養者1x国内転入年月日/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), WkID & "P2_その他の被扶養者1x国内転入年月日/P2_日", objCurrentNode)
        '  その他の被扶養者1　　特例非該当理由xその他
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), WkID & "P2_その他の被扶養者1x特例非該当理由xその他", objCurrentNode)

        '  その他の被扶養者2　　氏名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), WkID & "P2_その他の被扶養者2x氏名xカナ氏名", objCurrentNode)
        ' The second dependant's fields repeat dependant 1's layout, but from cells 62 to 69 for
        ' name, birth date, sex and relationship.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), WkID & "P2_その他の被扶養者2x氏名x漢字氏名", objCurrentNode)
        '  その他の被扶養者2　　生年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), WkID & "P2_その他の被扶養者2x生年月日/P2_元号", objCurrentNode)
        ' The birth date takes its era from cell 64 and its year, month and day from cells 65 to
        ' 67.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), WkID & "P2_その他の被扶養者2x生年月日/P2_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), WkID & "P2_その他の被扶養者2x生年月日/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), WkID & "P2_その他の被扶養者2x生年月日/P2_日", objCurrentNode)
        '  その他の被扶養者2　　性別
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), WkID & "P2_その他の被扶養者2x性別", objCurrentNode)
        '  その他の被扶養者2　　続柄
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), WkID & "P2_その他の被扶養者2x続柄", objCurrentNode)

        '  個人番号
        strWork = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(213)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(214))

        ' This works like dependant 1: the decoded cells 213 and 214 are joined and written
        ' untrimmed, with no blank fallback.
        intRtn = intRtn + SetXMLItemWrite(strWork, WkID & "P2_その他の被扶養者2x個人番号", objCurrentNode)

        '  その他の被扶養者2　　住所 同居区分
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), WkID & "P2_その他の被扶養者2x住所x同居区分", objCurrentNode)
        '  住所　郵便番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(294)), WkID & "P2_その他の被扶養者2x住所x郵便番号x親番号", objCurrentNode)
        ' The cohabitation category comes from cell 218, and the postal code and address from
        ' cells 294 to 296.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(295)), WkID & "P2_その他の被扶養者2x住所x郵便番号x子番号", objCurrentNode)
        '  その他の被扶養者2　　住所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(296)), WkID & "P2_その他の被扶養者2x住所", objCurrentNode)
        '  　　になった年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), WkID & "P2_その他の被扶養者になった日2/P2_元号", objCurrentNode)
        ' The date the person became a dependant takes its era from cell 221 and its year, month
        ' and day from cells 73 to 75.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), WkID & "P2_その他の被扶養者になった日2/P2_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), WkID & "P2_その他の被扶養者になった日2/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), WkID & "P2_その他の被扶養者になった日2/P2_日", objCurrentNode)
        '  　　職業
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), WkID & "P2_その他の被扶養者2x職業", objCurrentNode)
        ' The school year comes from cell 224 and the occupation "other" text from cell 227,
        ' around the occupation code from cell 70.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), WkID & "P2_その他の被扶養者2x学年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), WkID & "P2_その他の被扶養者2x職業xその他", objCurrentNode)

        '  　　収入額
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), WkID & "P2_その他の被扶養者2x収入額", objCurrentNode)
        '  　　でなくなった年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), WkID & "P2_その他の被扶養者でなくなった日2/P2_元号", objCurrentNode)
        ' The date the person stopped being a dependant takes its era from cell 230 and its year,
        ' month and day from cells 76 to 78.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), WkID & "P2_その他の被扶養者でなくなった日2/P2_年", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), WkID & "P2_その他の被扶養者でなくなった日2/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), WkID & "P2_その他の被扶養者でなくなった日2/P2_日", objCurrentNode)

        '  1 該当　　2 非該当
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), WkID & "P2_その他の被扶養者2x該当非該当理由", objCurrentNode)
        ' The reason code comes from cell 72 and its "other" text from cell 233. The remarks come
        ' from cell 80.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), WkID & "P2_その他の被扶養者2x理由xその他", objCurrentNode)
        '  　　扶養が必要と認められる理由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), WkID & "P2_その他の被扶養者2x備考", objCurrentNode)
        '  その他の被扶養者2　　続柄確認済
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(297)), WkID & "P2_その他の被扶養者2x続柄確認済", objCurrentNode)
        '  その他の被扶養者2　　特例要件該当非該当区分
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(298)), WkID & "P2_その他の被扶養者2x特例要件該当非該当区分", objCurrentNode)
        '  その他の被扶養者2　　特例要件該当理由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(299)), WkID & "P2_その他の被扶養者2x特例要件該当理由", objCurrentNode)
        '  その他の被扶養者2　　特例該当理由xその他
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(300)), WkID & "P2_その他の被扶養者2x特例該当理由xその他", objCurrentNode)
        '  　　特例要件非該当理由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(301)), WkID & "P2_その他の被扶養者2x特例要件非該当理由", objCurrentNode)
        '  　　国内転入年月日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(302)), WkID & "P2_その他の被扶養者2x国内転入年月日/P2_年", objCurrentNode)
        ' The move-in date for dependant 2 uses cells 302 to 304, and the "other" text after it
        ' comes from cell 305.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(303)), WkID & "P2_その他の被扶養者2x国内転入年月日/P2_月", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(304)), WkID & "P2_その他の被扶養者2x国内転入年月日/P2_日", objCurrentNode)
        '  　　特例非該当理由xその他
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(305)), WkID & "P2_その他の被扶養者2x特例非該当理由xその他", objCurrentNode)


        'P3
        WkID = "P3_A-330449-001_3/"
        ' The P3 section replaces the path prefix again. The preferred notice format comes from
        ' cell 162.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(162)), WkID & "P3_通知書希望形式", objCurrentNode)

        ' Each attachment flag is written to its own node under the attachments element, using
        ' cells 154 to 159, 235, 236 and 161.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(154)), WkID & "P3_添付書類/P3_被保険者証", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(155)), WkID & "P3_添付書類/P3_被扶養者証", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(156)), WkID & "P3_添付書類/P3_非課税証明書", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(157)), WkID & "P3_添付書類/P3_在学証明書など", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(158)), WkID & "P3_添付書類/P3_年金手帳", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(159)), WkID & "P3_添付書類/P3_生計維持を確認できる書類", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), WkID & "P3_添付書類/P3_事業主等証明書", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), WkID & "P3_添付書類/P3_医療保険者証明書", objCurrentNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(161)), WkID & "P3_添付書類/P3_その他", objCurrentNode)
        ' The name of the "other" attachment comes from cell 160 and is written after the flag
        ' from cell 161. This order matches the node order given in the paths.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(160)), WkID & "P3_添付書類/P3_その他名称", objCurrentNode)

        '-------------------------------------
        If intRtn <> 0 Then
            ' A nonzero total from any write logs code -40 and returns -1 before the save. The
            ' working copy on disk keeps the template content from the load, and both COM
            ' references are released first.
            ErrLogMake(-40, intSinseiNum, "")
            objCurrentNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        'コピーしたXMLファイルをセーブ
        intRtn = XMLSave(strFilePath, objDom)

        ' A save failure logs code -46 and returns -1. The document has already been filled, so
        ' only persisting it to disk failed.
        If intRtn <> 0 Then
            ErrLogMake(-46, intSinseiNum, "")
            objCurrentNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' The file name is taken from the working path so that it can be stored in strSinseiUnit
        ' and passed to AppointSetFolder.
        strFileName = GetFileName(strFilePath)

        '20130425 退避フォルダへコピー↓
        'セットフォルダの指定
        intRtn = AppointSetFolder(strFilePath, intSinSetNum + 1, strFileName)

        ' AppointSetFolder is given the set number as intSinSetNum + 1, so a zero-based counter of
        ' 0 targets set 1. A nonzero result logs code -41 and returns -1, and strSinseiUnit is
        ' left unchanged.
        If intRtn <> 0 Then
            ErrLogMake(-41, intSinseiNum, "")
            objCurrentNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '20130425 退避フォルダへコピー↑

        strSinseiUnit.strSinseiFileName = strFileName

        ' The log uses the same one-based set number that was given to AppointSetFolder.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Both COM references are released on the success path as well, just as on each failure
        ' path after the load.
        objCurrentNode = Nothing
        objDom = Nothing

        ' This is the only place the return value is set to 0, and it is reached only when the
        ' load, all writes, the save and the folder step have all succeeded.
        SetXML13520827_1 = 0
    End Function

End Module
