' Builds one XML application file from a single input record. It copies a fixed template to a
' working file and loads it. It then writes well over a hundred trimmed record cells into named
' elements across three page sections: P1 for the office, insured-person and 第3号被保険者 fields, P2
' for two その他の被扶養者, and P3 for the notice format and attachments. The 個人番号 fields are decoded
' through MyNoEnDec before they are written. Once every write succeeds, the working file is saved,
' placed into the folder for the given set number, and its name is returned through the caller's
' unit structure. Each failing step logs its own code and leaves the result at -1; only the full
' path returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' The module's only state is the constant identifier below, and its one function does all the
''' work.
''' </summary>
Module basSetXML20827_1
    ''' <summary>
    ''' Form identifier written to the log on entry; the template and working file names below use
    ''' the same digit string, so changing one without the other would log one form while building
    ''' another.
    ''' </summary>
    Private Const FileID As String = "495000020827030631"
	
	''' <summary>
	''' strFileLineData is only read here, and each strFileCellData index maps one record column to
	''' one XML element. intSinSetNum is used as a zero-based set counter and turned into a 1-based
	''' set number for the folder step and the completion message. strSinseiUnit receives the file
	''' name only when the whole build succeeds.
	''' </summary>
	Function SetXML20827_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		' Status shared by XMLLoad, every SetXMLItemWrite, XMLSave and AppointSetFolder; each If
		' check below treats any nonzero value as failure.
		Dim rtn As Short

        ' XMLLoad fills the document and the context node, and every item path below is resolved
        ' relative to objNode, not to the document root.
        Dim objDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objNode As MSXML2.IXMLDOMNode = Nothing
		
		Dim strFilePath As String
        Dim strCurNodeName As String
        ' Holds the number chosen for the current person and is reused for the insured person, the
        ' 第3号被保険者 and both dependents, so each use overwrites the previous value.
        Dim strBaseYOB As String
		
		' Bare name of the saved working file; the folder routine and the caller both receive it.
		Dim strSinsei_File_Name As String
		
		' Failure is the default, so the template-missing branch and every Exit Function below
		' return -1 without assigning it again.
		SetXML20827_1 = -1
		
		' Entry marker in the shared log, tagged with the form identifier.
		Call basIkkatu.GSLogOut("====> " & FileID)
		
		'申請書ファイルのテンプレートファイル名称
        strFilePath = My.Application.Info.DirectoryPath & "\XML\495000020827030631.xml"

        ' The template is copied so that it is never modified; all loading, writing and saving
        ' below act on the _01 copy, whose name is the same on every call.
        FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\495000020827030631_01.xml")

        ' From here strFilePath names the working copy; the save, GetFileName and AppointSetFolder
        ' all rely on it pointing there and not at the template.
        strFilePath = My.Application.Info.DirectoryPath & "\XML\495000020827030631_01.xml"
        ' Loads the working copy with DataRoot/A-330449-001_1 as the node the relative paths start
        ' from; a nonzero return is handled as the template-missing case below.
        rtn = XMLLoad(strFilePath, "DataRoot/A-330449-001_1", objDom, objNode)

        ' Only a zero result continues; otherwise control falls through to End Function with -1
        ' already set.
        If (rtn) Then
            ' Code -42 marks the missing-template case; nothing is written or saved on this path.
            Call ErrLogMake(-42, intSinseiNum, "") '申請書テンプレートファイルなし
        Else
            '前Set
            'P1
            strCurNodeName = "P1_A-330449-001_1/"

            '■機能項目_1
            '  作成していく
            rtn = SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strCurNodeName & "P1_提出年月日/P1_年", objNode)
            ' From here each write adds its result to rtn instead of being checked alone, so a
            ' failing item does not stop the rest, and the total is tested once after P3. The call
            ' just before assigns rtn directly, which is safe because rtn is zero on this branch.
            ' Example: prefix "P1_A-330449-001_1/" plus "P1_提出年月日/P1_月" gives
            ' "P1_A-330449-001_1/P1_提出年月日/P1_月" under objNode.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strCurNodeName & "P1_提出年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strCurNodeName & "P1_提出年月日/P1_日", objNode)

            ' The prefecture part of the office symbol comes from cell 264, and the next two parts
            ' come from cells 20 and 21. Cell numbers do not follow element order, so each mapping
            ' has to be checked on its own when the input layout changes.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strCurNodeName & "P1_事業所整理記号x都道府県コード", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strCurNodeName & "P1_事業所整理記号x郡市区記号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strCurNodeName & "P1_事業所整理記号x事業所記号", objNode)

            ' The office postal code is split into 親番号 and 子番号 from cells 4 and 5, followed by the
            ' address, name and owner name from cells 6 to 8.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strCurNodeName & "P1_事業所所在地x郵便番号x親番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strCurNodeName & "P1_事業所所在地x郵便番号x子番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strCurNodeName & "P1_事業所所在地", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strCurNodeName & "P1_事業所名称", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strCurNodeName & "P1_事業主氏名", objNode)

            ' The phone number is written in three parts from cells 9, 10 and 11.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strCurNodeName & "P1_電話番号/P1_市外局番", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strCurNodeName & "P1_電話番号/P1_局番", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strCurNodeName & "P1_電話番号/P1_番号", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strCurNodeName & "P1_社会保険労務士の提出代行者名", objNode)
            ' The owner confirmation and its reception date use cells 163 to 166, apart from the
            ' header cells 3 to 15.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(163)), strCurNodeName & "P1_事業主確認欄", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(164)), strCurNodeName & "P1_事業主等受付年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(165)), strCurNodeName & "P1_事業主等受付年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(166)), strCurNodeName & "P1_事業主等受付年月日/P1_日", objNode)


            ' The insured-person block starts with the category from cell 29, then the number,
            ' names, birth date (era, year, month, day) and sex from cells 22 to 28; the kana name
            ' alone comes from cell 167.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strCurNodeName & "P1_申請区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strCurNodeName & "P1_被保険者整理番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(167)), strCurNodeName & "P1_被保険者氏名xカナ氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strCurNodeName & "P1_被保険者氏名x漢字氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strCurNodeName & "P1_被保険者生年月日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strCurNodeName & "P1_被保険者生年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strCurNodeName & "P1_被保険者生年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strCurNodeName & "P1_被保険者生年月日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strCurNodeName & "P1_被保険者x性別", objNode)

            '■個人番号記事あり
            If Not (Trim(strFileLineData.strFileCellData(19)) = "") Then
                ' When cell 19 holds anything besides blanks, its untrimmed content is decoded
                ' with MyNoEnDec.MyNoDec and used as the number.
                strBaseYOB = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(19))
            Else
                ' When cell 19 is blank, cell 18 is used as stored, without the Trim applied to
                ' the neighbouring items. Example: cell 19 "  " and cell 18 "X" leads to "X" being
                ' written.
                strBaseYOB = strFileLineData.strFileCellData(18)
            End If
            ' The element covers both cases, so either the decoded cell 19 or the raw cell 18 ends
            ' up here, never both.
            rtn = rtn + SetXMLItemWrite(strBaseYOB, strCurNodeName & "P1_被保険者x個人番号または基礎年金番号", objNode)

            ' The acquisition date takes its era from cell 168 but its year, month and day from
            ' cells 30 to 32.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(168)), strCurNodeName & "P1_被保険者x取得年月日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strCurNodeName & "P1_被保険者x取得年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strCurNodeName & "P1_被保険者x取得年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strCurNodeName & "P1_被保険者x取得年月日/P1_日", objNode)
            ' The insured person's income comes from cell 17, while the 第3号被保険者 income later uses
            ' cell 16.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strCurNodeName & "P1_被保険者x収入額", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strCurNodeName & "P1_被保険者x住所x郵便番号x親番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strCurNodeName & "P1_被保険者x住所x郵便番号x子番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strCurNodeName & "P1_被保険者x住所", objNode)
            ' The 第3号被保険者 block starts here. Most of its fields come from cells 169 to 210, with
            ' exceptions at cell 16 and at cells 265 to 281.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(169)), strCurNodeName & "P1_第3号被保険者x届出年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(170)), strCurNodeName & "P1_第3号被保険者x届出年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(171)), strCurNodeName & "P1_第3号被保険者x届出年月日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(172)), strCurNodeName & "P1_第3号被保険者氏名xカナ氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(173)), strCurNodeName & "P1_第3号被保険者氏名x漢字氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(174)), strCurNodeName & "P1_第3号関係提出届委任区分", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(175)), strCurNodeName & "P1_第3号被保険者x生年月日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(176)), strCurNodeName & "P1_第3号被保険者x生年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(177)), strCurNodeName & "P1_第3号被保険者x生年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(178)), strCurNodeName & "P1_第3号被保険者x生年月日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(179)), strCurNodeName & "P1_第3号被保険者x性別", objNode)
            '■個人番号記事あり
            If Not (Trim(strFileLineData.strFileCellData(181)) = "") Then
                ' The same decode-or-fallback rule as for the insured person applies, using cells
                ' 181 and 180.
                strBaseYOB = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(181))
            Else
                ' The fallback cell 180 is passed without Trim, as in the insured-person case.
                strBaseYOB = strFileLineData.strFileCellData(180)
            End If
            ' Exactly one of the two source cells feeds this element.
            rtn = rtn + SetXMLItemWrite(strBaseYOB, strCurNodeName & "P1_第3号被保険者x個人番号または基礎年金番号", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(182)), strCurNodeName & "P1_第3号被保険者x外国籍", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(183)), strCurNodeName & "P1_第3号被保険者x外国人通称名xカナ氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(184)), strCurNodeName & "P1_第3号被保険者x外国人通称名x漢字氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(185)), strCurNodeName & "P1_第3号被保険者x同居区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(186)), strCurNodeName & "P1_第3号被保険者x住所x郵便番号x親番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(187)), strCurNodeName & "P1_第3号被保険者x住所x郵便番号x子番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(188)), strCurNodeName & "P1_第3号被保険者x住所", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(189)), strCurNodeName & "P1_第3号被保険者x電話番号区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(190)), strCurNodeName & "P1_第3号被保険者x電話番号/P1_市外局番", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(191)), strCurNodeName & "P1_第3号被保険者x電話番号/P1_局番", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(192)), strCurNodeName & "P1_第3号被保険者x電話番号/P1_番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(193)), strCurNodeName & "P1_第3号被保険者になった日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(194)), strCurNodeName & "P1_第3号被保険者になった日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(195)), strCurNodeName & "P1_第3号被保険者になった日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(196)), strCurNodeName & "P1_第3号被保険者になった日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(197)), strCurNodeName & "P1_第3号被保険者でなくなった日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(198)), strCurNodeName & "P1_第3号被保険者でなくなった日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(199)), strCurNodeName & "P1_第3号被保険者でなくなった日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(200)), strCurNodeName & "P1_第3号被保険者でなくなった日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(201)), strCurNodeName & "P1_第3号被保険者x該当非該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(202)), strCurNodeName & "P1_第3号被保険者x死亡年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(203)), strCurNodeName & "P1_第3号被保険者x死亡年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(204)), strCurNodeName & "P1_第3号被保険者x死亡年月日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(205)), strCurNodeName & "P1_第3号被保険者x該当非該当理由xその他", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(206)), strCurNodeName & "P1_第3号被保険者x職業", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(207)), strCurNodeName & "P1_第3号被保険者職業xその他", objNode)
            ' This income comes from cell 16, which lies in the header range rather than in the
            ' 169–210 block.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strCurNodeName & "P1_第3号被保険者x収入額", objNode)
            ' Cells 265 to 281 are read here as one contiguous run of special-requirement fields,
            ' with cell 208 placed between the run and its last item.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strCurNodeName & "P1_第3号被保険者x特例要件該当非該当区分", objNode)

            ' Each date is split into era, year, month and day elements; the 国内転入年月日 dates further
            ' down have no era element.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strCurNodeName & "P1_第3号被保険者x特例要件該当年月日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strCurNodeName & "P1_第3号被保険者x特例要件該当年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strCurNodeName & "P1_第3号被保険者x特例要件該当年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strCurNodeName & "P1_第3号被保険者x特例要件該当年月日/P1_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), strCurNodeName & "P1_第3号被保険者x特例要件該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), strCurNodeName & "P1_第3号被保険者x特例要件該当理由xその他", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), strCurNodeName & "P1_第3号被保険者x特例要件非該当年月日/P1_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), strCurNodeName & "P1_第3号被保険者x特例要件非該当年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), strCurNodeName & "P1_第3号被保険者x特例要件非該当年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), strCurNodeName & "P1_第3号被保険者x特例要件非該当年月日/P1_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), strCurNodeName & "P1_第3号被保険者x特例要件非該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), strCurNodeName & "P1_第3号被保険者x国内転入年月日/P1_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), strCurNodeName & "P1_第3号被保険者x国内転入年月日/P1_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), strCurNodeName & "P1_第3号被保険者x国内転入年月日/P1_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), strCurNodeName & "P1_第3号被保険者x特例要件非該当理由xその他", objNode)

            ' Remarks from cell 208 are written between the two ranges, followed by 続柄確認済 from
            ' cell 281, then the type and spouse income from cells 209 and 210.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(208)), strCurNodeName & "P1_第3号被保険者x備考", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), strCurNodeName & "P1_第3号被保険者x続柄確認済", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(209)), strCurNodeName & "P1_第3号被保険者x種別", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(210)), strCurNodeName & "P1_被扶養者でない配偶者の収入額", objNode)

            ' The title from cell 3 is written last in P1, although it is the lowest cell index
            ' used.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strCurNodeName & "P1_標題", objNode)

            'P2
            strCurNodeName = "P2_A-330449-001_2/"
            '■その他の被扶養者１
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strCurNodeName & "P2_その他の被扶養者1x氏名xカナ氏名", objNode)
            ' With the P2 prefix, element names resolve under the P2 node. Dependent 1 takes its
            ' base fields from cells 39 to 57 and its extended fields from 211 to 233 and 282 to
            ' 293.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strCurNodeName & "P2_その他の被扶養者1x氏名x漢字氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strCurNodeName & "P2_その他の被扶養者1x生年月日/P2_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strCurNodeName & "P2_その他の被扶養者1x生年月日/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strCurNodeName & "P2_その他の被扶養者1x生年月日/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strCurNodeName & "P2_その他の被扶養者1x生年月日/P2_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strCurNodeName & "P2_その他の被扶養者1x性別", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strCurNodeName & "P2_その他の被扶養者1x続柄", objNode)


            '■個人番号記事あり
            strBaseYOB = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(211)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(212))
            ' Dependent 1's number is built by decoding cells 211 and 212 separately and joining
            ' the two results. Unlike P1 there is no blank check and no fallback: both cells
            ' always go through the decoder, and the joined value is written whatever they hold.
            rtn = rtn + SetXMLItemWrite(strBaseYOB, strCurNodeName & "P2_その他の被扶養者1x個人番号", objNode)

            ' 同居区分 comes from cell 217 and the address block from cells 282 to 284.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strCurNodeName & "P2_その他の被扶養者1x住所x同居区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), strCurNodeName & "P2_その他の被扶養者1x住所x郵便番号x親番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), strCurNodeName & "P2_その他の被扶養者1x住所x郵便番号x子番号", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), strCurNodeName & "P2_その他の被扶養者1x住所", objNode)
            ' The date of becoming a dependent takes its era from cell 220 and its year, month and
            ' day from cells 50 to 52.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strCurNodeName & "P2_その他の被扶養者になった日1/P2_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strCurNodeName & "P2_その他の被扶養者になった日1/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strCurNodeName & "P2_その他の被扶養者になった日1/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strCurNodeName & "P2_その他の被扶養者になった日1/P2_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strCurNodeName & "P2_その他の被扶養者1x職業", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strCurNodeName & "P2_その他の被扶養者1x学年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strCurNodeName & "P2_その他の被扶養者1x職業xその他", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strCurNodeName & "P2_その他の被扶養者1x収入額", objNode)

            ' The end date follows the same split, with its era from cell 229 and its parts from
            ' cells 53 to 55.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strCurNodeName & "P2_その他の被扶養者でなくなった日1/P2_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strCurNodeName & "P2_その他の被扶養者でなくなった日1/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strCurNodeName & "P2_その他の被扶養者でなくなった日1/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strCurNodeName & "P2_その他の被扶養者でなくなった日1/P2_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strCurNodeName & "P2_その他の被扶養者1x該当非該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strCurNodeName & "P2_その他の被扶養者1x理由xその他", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strCurNodeName & "P2_その他の被扶養者1x備考", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), strCurNodeName & "P2_その他の被扶養者1x続柄確認済", objNode)

            ' The special-requirement fields for dependent 1 use cells 286 to 293, directly after
            ' the address and 続柄確認済 cells 282 to 285.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), strCurNodeName & "P2_その他の被扶養者1x特例要件該当非該当区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), strCurNodeName & "P2_その他の被扶養者1x特例要件該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), strCurNodeName & "P2_その他の被扶養者1x特例該当理由xその他", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), strCurNodeName & "P2_その他の被扶養者1x特例要件非該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), strCurNodeName & "P2_その他の被扶養者1x国内転入年月日/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), strCurNodeName & "P2_その他の被扶養者1x国内転入年月日/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), strCurNodeName & "P2_その他の被扶養者1x国内転入年月日/P2_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), strCurNodeName & "P2_その他の被扶養者1x特例非該当理由xその他", objNode)

            '■その他の被扶養者２
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strCurNodeName & "P2_その他の被扶養者2x氏名xカナ氏名", objNode)
            ' Dependent 2 mirrors dependent 1 with cells shifted by a fixed step per range. Base
            ' cells move by 23, so 39 becomes 62 and 57 becomes 80. Cells in the 217–233 block
            ' move by one (217 to 218, 229 to 230). The number cells move by two (211 and 212
            ' become 213 and 214). Cells in the 282–293 range move by 12, so 282 becomes 294.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strCurNodeName & "P2_その他の被扶養者2x氏名x漢字氏名", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strCurNodeName & "P2_その他の被扶養者2x生年月日/P2_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strCurNodeName & "P2_その他の被扶養者2x生年月日/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strCurNodeName & "P2_その他の被扶養者2x生年月日/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strCurNodeName & "P2_その他の被扶養者2x生年月日/P2_日", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strCurNodeName & "P2_その他の被扶養者2x性別", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strCurNodeName & "P2_その他の被扶養者2x続柄", objNode)

            '■個人番号記事あり
            strBaseYOB = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(213)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(214))
            ' The same concatenation of two decoded cells as for dependent 1, using cells 213 and
            ' 214.
            rtn = rtn + SetXMLItemWrite(strBaseYOB, strCurNodeName & "P2_その他の被扶養者2x個人番号", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strCurNodeName & "P2_その他の被扶養者2x住所x同居区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(294)), strCurNodeName & "P2_その他の被扶養者2x住所x郵便番号x親番号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(295)), strCurNodeName & "P2_その他の被扶養者2x住所x郵便番号x子番号", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(296)), strCurNodeName & "P2_その他の被扶養者2x住所", objNode)
            ' Date element names carry the dependent number at the end of the date name (になった日2),
            ' not after その他の被扶養者 as the other fields do, and they must match the template exactly.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strCurNodeName & "P2_その他の被扶養者になった日2/P2_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strCurNodeName & "P2_その他の被扶養者になった日2/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strCurNodeName & "P2_その他の被扶養者になった日2/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strCurNodeName & "P2_その他の被扶養者になった日2/P2_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strCurNodeName & "P2_その他の被扶養者2x職業", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strCurNodeName & "P2_その他の被扶養者2x学年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strCurNodeName & "P2_その他の被扶養者2x職業xその他", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strCurNodeName & "P2_その他の被扶養者2x収入額", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strCurNodeName & "P2_その他の被扶養者でなくなった日2/P2_元号", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strCurNodeName & "P2_その他の被扶養者でなくなった日2/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strCurNodeName & "P2_その他の被扶養者でなくなった日2/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strCurNodeName & "P2_その他の被扶養者でなくなった日2/P2_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strCurNodeName & "P2_その他の被扶養者2x該当非該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strCurNodeName & "P2_その他の被扶養者2x理由xその他", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strCurNodeName & "P2_その他の被扶養者2x備考", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(297)), strCurNodeName & "P2_その他の被扶養者2x続柄確認済", objNode)
            ' The special-requirement fields for dependent 2 use cells 298 to 305; 305 is the
            ' highest cell index this function reads.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(298)), strCurNodeName & "P2_その他の被扶養者2x特例要件該当非該当区分", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(299)), strCurNodeName & "P2_その他の被扶養者2x特例要件該当理由", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(300)), strCurNodeName & "P2_その他の被扶養者2x特例該当理由xその他", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(301)), strCurNodeName & "P2_その他の被扶養者2x特例要件非該当理由", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(302)), strCurNodeName & "P2_その他の被扶養者2x国内転入年月日/P2_年", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(303)), strCurNodeName & "P2_その他の被扶養者2x国内転入年月日/P2_月", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(304)), strCurNodeName & "P2_その他の被扶養者2x国内転入年月日/P2_日", objNode)

            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(305)), strCurNodeName & "P2_その他の被扶養者2x特例非該当理由xその他", objNode)

            'P3
            strCurNodeName = "P3_A-330449-001_3/"

            ' P3 takes the notice format from cell 162 and the attachment flags mostly from cells
            ' 154 to 161, with two attachments from cells 235 and 236.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(162)), strCurNodeName & "P3_通知書希望形式", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(154)), strCurNodeName & "P3_添付書類/P3_被保険者証", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(155)), strCurNodeName & "P3_添付書類/P3_被扶養者証", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(156)), strCurNodeName & "P3_添付書類/P3_非課税証明書", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(157)), strCurNodeName & "P3_添付書類/P3_在学証明書など", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(158)), strCurNodeName & "P3_添付書類/P3_年金手帳", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(159)), strCurNodeName & "P3_添付書類/P3_生計維持を確認できる書類", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strCurNodeName & "P3_添付書類/P3_事業主等証明書", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strCurNodeName & "P3_添付書類/P3_医療保険者証明書", objNode)
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(161)), strCurNodeName & "P3_添付書類/P3_その他", objNode)
            ' The name of the other attachment (cell 160) is written after its flag (cell 161),
            ' although its cell comes first.
            rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(160)), strCurNodeName & "P3_添付書類/P3_その他名称", objNode)


            ' This is the single check for all writes in the three sections; a nonzero total stops
            ' here before XMLSave, so the writes held in objDom never reach the working file.
            If (rtn) Then
                Call ErrLogMake(-40, intSinseiNum, "") 'ＸＭＬ書き込み失敗
                ' The COM references are released on this and every other exit path before
                ' returning.
                objNode = Nothing
                objDom = Nothing
                Exit Function
            End If

            '後Set
            '■保存  objDom  strFilePathで保存
            rtn = XMLSave(strFilePath, objDom)

            ' A failed save logs -46 and returns -1 without placing the file into the set folder.
            If (rtn) Then
                Call ErrLogMake(-46, intSinseiNum, "") '保存失敗
                objNode = Nothing
                objDom = Nothing
                Exit Function
            End If

            ' The name part of the working path is taken for the folder step and for the caller.
            strSinsei_File_Name = basIkkatuRun.GetFileName(strFilePath)

            ' The folder routine receives a 1-based set number: intSinSetNum 0 becomes set 1, and
            ' 2 becomes set 3.
            rtn = AppointSetFolder(strFilePath, intSinSetNum + 1, strSinsei_File_Name)

            ' If folder placement fails, -41 is logged and strSinseiUnit is left unchanged, so the
            ' caller gets no file name along with the -1 result.
            If (rtn) Then
                Call ErrLogMake(-41, intSinseiNum, "") 'Set Folder 設定不良
                objNode = Nothing
                objDom = Nothing
                Exit Function
            End If

            '申請書ファイル名称を戻り変数にセット
            strSinseiUnit.strSinseiFileName = strSinsei_File_Name

            ' The completion message uses the same 1-based number; for example, intSinSetNum 0
            ' logs "1 セット目 申請書ファイル作成 完了!".
            GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

            ' The DOM objects are released on the success path as on the error paths.
            objNode = Nothing
            objDom = Nothing

            ' The function reaches this point only after the load, all writes, the save and the
            ' folder placement have succeeded.
            SetXML20827_1 = 0

        End If

	End Function
End Module
