' Fills in the XML form for wage certificate 20338_2 from one row of cell data, then files the
' finished XML into the folder for the given set. SetXML20338_2 copies a template XML to a working
' file. SetPayStatusInfo then splices up to twelve rows of pay-status data per page, for two
' pages, into that file as raw text lines. After that the edited file is loaded as a DOM, the
' single-value cells are written through XMLItemWrite, and the file is saved and moved. The text
' edits must come before the DOM load, because saving the DOM rewrites the whole file from what
' was loaded.
Option Strict Off
Option Explicit On
Module basSetXML20338_2
	
	'=========================================================================
	' 機能      : XML書き込み 20338_2(雇用保険被保険者六十歳到達等賃金証明書)
	'
	' 返り値    : 0=正常終了 0以外=異常終了
	'
	' 機能説明  : 指定のフォーマットに沿って、データを書き込む
	'
	' 備考      : 
	'
	'=========================================================================
	Public Function SetXML20338_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		Dim intReturn As Short
		
		Dim cntData As Short
		Dim cntUmu As Short
		Dim bln2 As Short
		Dim lngCnt As Short
		Dim strXMLTargetPath As String
		
		' itemCnt starts at zero and accumulates the return values of every XMLItemWrite call in
		' all three sections below; a nonzero total is treated as a write failure.
		Dim itemCnt As Short

        Dim domDocument As MSXML2.DOMDocument60

        Dim p_objXmlLocalDOMNode As MSXML2.IXMLDOMNode

        Dim strSetSourceFile As String

        Dim bln3 As Short
        Dim strFolderPath As String
        Dim strFixFileName As String

        Dim strPayState2Num As Short
        Dim strPayState2Data() As T_PayStateSet
        Dim lngTargetPosition As Integer
        Dim strCharFileQuts() As String

        ' The document created here is filled by XMLLoad and written back by XMLSave; it is
        ' released on each later failure exit and at the end.
        domDocument = New MSXML2.DOMDocument60

        p_objXmlLocalDOMNode = Nothing

        ' The result defaults to -1, so every Exit Function below reports failure; only the final
        ' Return gives 0.
        SetXML20338_2 = -1

        ' strFolderPath holds the path of the template file itself. The template is only copied;
        ' all edits go to the _01 copy.
        strFolderPath = My.Application.Info.DirectoryPath & "\XML\" & "495000020338029859.xml"

        FileCopy(strFolderPath, My.Application.Info.DirectoryPath & "\XML\" & "495000020338029859_01.xml")

        ' This working copy is the single file every later step touches: both text passes, the DOM
        ' load and save, and the final move.
        strSetSourceFile = My.Application.Info.DirectoryPath & "\XML\" & "495000020338029859_01.xml"

        '賃金支払状況等2情報のセット
        ReDim strPayState2Data(0)
        ' cntUmu counts the rows copied for page 1 and is passed to SetPayStatusInfo as the number
        ' of rows to insert.
        cntUmu = 0
        For cntData = 0 To 11
            ' Row cntData of page 1 occupies 14 consecutive cells starting at 44 + 14 * cntData,
            ' and counts as present if any of its offsets 0, 5, 10 or 13 is nonblank. For example,
            ' cntData = 2 starts at cell 72 and tests cells 72, 77, 82 and 85; the last row (11)
            ' ends at cell 211.
            If Trim(strFileLineData.strFileCellData((cntData * 14) + 44)) <> "" _
            Or Trim(strFileLineData.strFileCellData((cntData * 14) + 49)) <> "" _
            Or Trim(strFileLineData.strFileCellData((cntData * 14) + 54)) <> "" _
            Or Trim(strFileLineData.strFileCellData((cntData * 14) + 57)) <> "" Then

                ' The loop stops at the first empty row, so cntData always equals the number of
                ' rows copied so far. The array therefore stays contiguous with upper bound cntUmu
                ' - 1, and each row's item array is sized to 14 entries (0 to 13).
                ReDim Preserve strPayState2Data(cntData)
                ReDim Preserve strPayState2Data(cntData).strPayStateItem(13)
                For bln2 = 0 To 13
                    ' Values are escaped here because SetPayStatusInfo inserts them into raw XML
                    ' text rather than through the DOM. An unescaped & or < would leave a file
                    ' that XMLLoad cannot parse.
                    strPayState2Data(cntData).strPayStateItem(bln2) = EscapeXmlText(Trim(strFileLineData.strFileCellData((cntData * 14) + 44 + bln2)))
                Next bln2
                cntUmu = (cntUmu + 1)

            Else
                ' Rows after the first empty one are ignored, even if they hold data.
                Exit For
            End If

        Next cntData


        ' Page 1 rows are written into the working file on disk. With cntUmu = 0 the file is left
        ' unchanged and the call returns 0.
        intReturn = SetPayStatusInfo(cntUmu, strPayState2Data, strSetSourceFile, 1)
        If intReturn <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        '賃金支払状況等情報のセット
        ReDim strPayState2Data(0)
        ' The array is reset for page 2. Its rows start at cell 235, so row cntData spans cells
        ' 235 + 14 * cntData through 248 + 14 * cntData, and row 11 ends at cell 402.
        cntUmu = 0
        For cntData = 0 To 11
            If Trim(strFileLineData.strFileCellData((cntData * 14) + 235)) <> "" _
            Or Trim(strFileLineData.strFileCellData((cntData * 14) + 240)) <> "" _
            Or Trim(strFileLineData.strFileCellData((cntData * 14) + 245)) <> "" _
            Or Trim(strFileLineData.strFileCellData((cntData * 14) + 248)) <> "" Then

                ReDim Preserve strPayState2Data(cntData)
                ReDim Preserve strPayState2Data(cntData).strPayStateItem(13)


                For bln2 = 0 To 13
                    strPayState2Data(cntData).strPayStateItem(bln2) = EscapeXmlText(Trim(strFileLineData.strFileCellData((cntData * 14) + 235 + bln2)))
                Next bln2
                cntUmu = (cntUmu + 1)

            Else
                Exit For
            End If

        Next cntData


        ' Page 2 edits the same working file after page 1. SetPayStatusInfo re-reads the file, so
        ' the page 1 insertions are kept.
        intReturn = SetPayStatusInfo(cntUmu, strPayState2Data, strSetSourceFile, 2)
        If intReturn <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        'XML開く
        intReturn = XMLLoad(strSetSourceFile, "DataRoot", domDocument, p_objXmlLocalDOMNode)
        ' XMLLoad is given the root element name "DataRoot"; the node it prepares in
        ' p_objXmlLocalDOMNode is passed to every XMLItemWrite below.
        If intReturn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function   'エラー
        End If

        ' Page 1 element prefix; each path below is a slash-separated chain of element names under
        ' it.
        strXMLTargetPath = "A-250240-002_1/"

        ' Blank cells are skipped, so the template element keeps whatever it already holds.
        ' Nonblank cells are written as-is, untrimmed and not passed through EscapeXmlText,
        ' because the DOM handles these values.
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(3), strXMLTargetPath & "被保険者番号/被保険者番号4桁", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(4), strXMLTargetPath & "被保険者番号/被保険者番号6桁", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(5), strXMLTargetPath & "被保険者番号/被保険者番号CD", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(6), strXMLTargetPath & "事業所番号/事業所番号4桁", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(7), strXMLTargetPath & "事業所番号/事業所番号6桁", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(8), strXMLTargetPath & "事業所番号/事業所番号CD", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(9), strXMLTargetPath & "フリガナ", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(10), strXMLTargetPath & "六十歳に達した者の氏名", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(11), strXMLTargetPath & "事業所/名称", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(12), strXMLTargetPath & "事業所/所在地", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(13), strXMLTargetPath & "事業所/電話番号/市外局番", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(14), strXMLTargetPath & "事業所/電話番号/市内局番", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(15), strXMLTargetPath & "事業所/電話番号/加入者番号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(16), strXMLTargetPath & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(17), strXMLTargetPath & "六十歳に達した者の住所又は居所/郵便番号/町域番号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(18), strXMLTargetPath & "六十歳に達した者の住所又は居所/住所", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(19), strXMLTargetPath & "六十歳に達した者の住所又は居所/電話番号/市外局番", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(20), strXMLTargetPath & "六十歳に達した者の住所又は居所/電話番号/市内局番", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(21), strXMLTargetPath & "六十歳に達した者の住所又は居所/電話番号/加入者番号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(22), strXMLTargetPath & "六十歳に達した日等の年月日/年号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(23), strXMLTargetPath & "六十歳に達した日等の年月日/年", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(24), strXMLTargetPath & "六十歳に達した日等の年月日/月", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(25), strXMLTargetPath & "六十歳に達した日等の年月日/日", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(26), strXMLTargetPath & "六十歳に達した者の生年月日/年号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(27), strXMLTargetPath & "六十歳に達した者の生年月日/年", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(28), strXMLTargetPath & "六十歳に達した者の生年月日/月", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(29), strXMLTargetPath & "六十歳に達した者の生年月日/日", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(30), strXMLTargetPath & "事業主/住所", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(31), strXMLTargetPath & "事業主/氏名", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(32), strXMLTargetPath & "六十歳に達した日等の翌日/月", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(33), strXMLTargetPath & "六十歳に達した日等の翌日/日", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        '被保険者期間と賃金支払基礎日数に関する状況は、どちらかを選択するため、データがある方（3行目）を入力
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ' Cells 34 to 43 form the single row of 賃金支払状況等1 on page 1. They are separate from the
            ' twelve-row block that SetPayStatusInfo inserted from cells 44 to 211.
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(34), strXMLTargetPath & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(35), strXMLTargetPath & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(36), strXMLTargetPath & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(37), strXMLTargetPath & "賃金支払状況等1/賃金支払対象期間_前日/月", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(38), strXMLTargetPath & "賃金支払状況等1/賃金支払対象期間_前日/日", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(39), strXMLTargetPath & "賃金支払状況等1/賃金支払対象期間_基礎日数", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(40), strXMLTargetPath & "賃金支払状況等1/賃金額A", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(41), strXMLTargetPath & "賃金支払状況等1/賃金額B", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(42), strXMLTargetPath & "賃金支払状況等1/賃金額計", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(43), strXMLTargetPath & "賃金支払状況等1/備考", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn

        End If

        ' Cells 212 to 222 resume directly after the page 1 pay-status block, which ends at cell
        ' 211.
        If Trim(strFileLineData.strFileCellData(212)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(212), strXMLTargetPath & "賃金に関する特記事項", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(213)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(213), strXMLTargetPath & "社会保険労務士記載欄/作成年月日/年号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(214)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(214), strXMLTargetPath & "社会保険労務士記載欄/作成年月日/年", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(215)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(215), strXMLTargetPath & "社会保険労務士記載欄/作成年月日/月", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(216)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(216), strXMLTargetPath & "社会保険労務士記載欄/作成年月日/日", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(217)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(217), strXMLTargetPath & "社会保険労務士記載欄/提出代行者_事務代理者の表示", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(218)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(218), strXMLTargetPath & "社会保険労務士記載欄/氏名", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(219)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(219), strXMLTargetPath & "社会保険労務士記載欄/電話番号/市外局番", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(220)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(220), strXMLTargetPath & "社会保険労務士記載欄/電話番号/市内局番", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(221)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(221), strXMLTargetPath & "社会保険労務士記載欄/電話番号/加入者番号", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(222)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(222), strXMLTargetPath & "社会保険労務士記載欄/付記欄", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If


        ' If this check passes, itemCnt is still zero, so each later check only sees failures from
        ' the writes that follow it.
        If itemCnt <> 0 Then
            Call ErrLogMake(-55, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        ' Cell 403 is the first cell after the page 2 pay-status block (235 to 402) and goes under
        ' the continuation sheet of page 2.
        strXMLTargetPath = "A-250240-002_2/続紙/"

        If Trim(strFileLineData.strFileCellData(403)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(403), strXMLTargetPath & "賃金に関する特記事項", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If itemCnt <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        ' Cells 404 and 405 go to two flag elements directly under the page 2 element. Failures
        ' here are logged with the same code, -56, as the continuation sheet.
        strXMLTargetPath = "A-250240-002_2/"

        If Trim(strFileLineData.strFileCellData(404)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(404), strXMLTargetPath & "check_flg", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If

        If Trim(strFileLineData.strFileCellData(405)) <> "" Then
            intReturn = XMLItemWrite(strFileLineData.strFileCellData(405), strXMLTargetPath & "check_flg2", p_objXmlLocalDOMNode)

            itemCnt = itemCnt + intReturn
        End If


        If itemCnt <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        'XML保存
        intReturn = XMLSave(strSetSourceFile, domDocument)
        ' XMLSave writes the DOM over the working file. Because the DOM was loaded after both text
        ' passes, the saved file holds those insertions as well as the item writes.
        If intReturn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        '●申請書ファイル移動処理
        strFixFileName = GetFileName(strSetSourceFile)


        ' AppointSetFolder receives the set number counted from 1, the same number shown in the
        ' completion log line below.
        intReturn = AppointSetFolder(strSetSourceFile, (intSinSetNum + 1), strFixFileName)
        If intReturn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            p_objXmlLocalDOMNode = Nothing
            domDocument = Nothing
            Exit Function
        End If

        ' Only slot 0 of strTempFileName is filled, with the bare file name taken from the working
        ' file's path.
        strSinseiUnit.strTempFileName(0) = strFixFileName

        '-----
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 " & "申請書ファイル作成 " & "完了!")

        p_objXmlLocalDOMNode = Nothing
        domDocument = Nothing

        ' Reached only when every step has succeeded.
        Return 0
		
	End Function

    ''' <summary>
    ''' Holds one pay-status row. strPayStateItem has 14 entries in source-cell order, and item k is
    ''' inserted at a fixed line offset inside that row's 24-line block in SetPayStatusInfo.
    ''' </summary>
    Private Structure T_PayStateSet
        Dim strPayStateItem() As String
    End Structure

    '=========================================================================
    '機能：賃金支払状況等2セット処理
    '
    '
    '返り値：成功=0 失敗=-1
    '
    '引き数：strSetData()　：賃金支払状況等2情報
    '
    '機能説明：賃金支払状況等2情報をテキストデータに追加
    '
    '備考：
    '=========================================================================
    Private Function SetPayStatusInfo(ByVal intSetNum As Short, ByRef strSetData() As T_PayStateSet, ByRef strSetFileName As String, ByVal intPageNum As Short) As Short
        Dim ChangeCodeResults As Integer
        Dim cntData As Short
        Dim intHndWork As Short

        Dim strRecord() As String
        Dim cntRecord As Short
        Dim strFilePath As String

        Dim strLocalData As String
        Dim lngTargetPosition As Short
        Dim strCharFileQuts() As String

        Dim bln2 As Short
        Dim strPayNothingList() As String

        Dim strClassName As String
        Dim strWork As String
        Dim strConvFileName As String
        Dim lngCnt As Integer


        ' Defaults to -1, so each early exit reports failure.
        SetPayStatusInfo = -1

        ' With zero rows, the method logs that there is no data and returns success without
        ' touching the file. This is also why the caller may pass an array whose element 0 was
        ' never filled.
        If intSetNum = 0 Then
            Call GSLogOut(CStr(intPageNum) & "頁目:" & "雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報" & " " & "なし。")
            SetPayStatusInfo = 0
            Exit Function
        End If

        ' A result of 0 from PathFileExists means the file is missing, and the method returns -1
        ' after logging -38 with the path.
        If PathFileExists(strSetFileName) = 0 Then '存在しなかった場合（異常）
            'エラーログ作成
            Call ErrLogMake(-38, intSinseiNum, strSetFileName)
            Exit Function
        End If

        ' The work file always has the same name in the application folder, and each call
        ' overwrites it.
        strFilePath = My.Application.Info.DirectoryPath & "\Work.txt"

        'ワークファイル作成
        ChangeCodeResults = TransFile(0, strSetFileName & vbNullChar, strFilePath & vbNullChar)
        ' TransFile receives null-terminated paths. Direction 0 produces Work.txt from the XML
        ' here, and direction 1 further down writes it back onto the XML.
        If ChangeCodeResults <> 0 Then
            Call ErrLogMake(-57, intSinseiNum, "")
            Exit Function
        End If

        '開く
        intHndWork = FreeFile()

        ' The nonzero check on GFlngFileOpen runs before each open of the work file; on nonzero
        ' the method aborts with -1.
        If GFlngFileOpen(strFilePath) <> 0 Then
            Call GSLogOut("× SetXML20338_2(" & strFilePath & "）" & "有無異常")
            Exit Function
        End If

        FileOpen(intHndWork, strFilePath, OpenMode.Input)

        cntRecord = 0

        ' The whole work file is read into strRecord, so each index is the zero-based line number
        ' that the target positions below refer to.
        Do Until EOF(intHndWork)
            ReDim Preserve strRecord(cntRecord)
            '一行ずつ取込み変数に格納
            strRecord(cntRecord) = LineInput(intHndWork)
            cntRecord = (cntRecord + 1)

        Loop

        FileClose(intHndWork)

        '----------------------------------------------------------------------------------
        '書込処理
        '----------------------------------------------------------------------------------

        If intPageNum = 1 Then
            ' Page 1's first row block begins at line index 81 and page 2's at 399. These numbers
            ' are tied to the template's line layout, so any change to the template shifts them.
            lngTargetPosition = 81 '被保険者期間と算定期間対象に関する状況 前日 月
        ElseIf intPageNum = 2 Then
            lngTargetPosition = 399 '被保険者期間と算定期間対象に関する状況 前日 月
        End If

        With strSetData
            ' For each row, each value is inserted just before the closing tag on a fixed line
            ' offset, so a line holding <月></月> would become <月>5</月> for the value 5. Offsets 0,
            ' 1, 4, 5, 7, 9, 10, 13, 14, 16, 17, 18, 19 and 20 are written; 2, 3, 6, 8, 11, 12, 15
            ' and 21 to 23 are left untouched.
            For cntData = 0 To intSetNum - 1

                '被保険者期間算定対象期間_前日/月
                strRecord(lngTargetPosition) = Replace(strRecord(lngTargetPosition), "</月>", strSetData(cntData).strPayStateItem(0) & "</月>")

                '被保険者期間算定対象期間_前日/日
                strRecord(lngTargetPosition + 1) = Replace(strRecord(lngTargetPosition + 1), "</日>", strSetData(cntData).strPayStateItem(1) & "</日>")

                '被保険者期間算定対象期間_後日/月
                strRecord(lngTargetPosition + 4) = Replace(strRecord(lngTargetPosition + 4), "</月>", strSetData(cntData).strPayStateItem(2) & "</月>")

                '被保険者期間算定対象期間_後日/日
                strRecord(lngTargetPosition + 5) = Replace(strRecord(lngTargetPosition + 5), "</日>", strSetData(cntData).strPayStateItem(3) & "</日>")

                '被保険者期間算定対象期間_基礎日数
                strRecord(lngTargetPosition + 7) = Replace(strRecord(lngTargetPosition + 7), "</被保険者期間算定対象期間_基礎日数>", strSetData(cntData).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>")

                '賃金支払対象期間_前日/月
                strRecord(lngTargetPosition + 9) = Replace(strRecord(lngTargetPosition + 9), "</月>", strSetData(cntData).strPayStateItem(5) & "</月>")

                '賃金支払対象期間_前日/日
                strRecord(lngTargetPosition + 10) = Replace(strRecord(lngTargetPosition + 10), "</日>", strSetData(cntData).strPayStateItem(6) & "</日>")

                '賃金支払対象期間_後日/月
                strRecord(lngTargetPosition + 13) = Replace(strRecord(lngTargetPosition + 13), "</月>", strSetData(cntData).strPayStateItem(7) & "</月>")

                '賃金支払対象期間_後日/日
                strRecord(lngTargetPosition + 14) = Replace(strRecord(lngTargetPosition + 14), "</日>", strSetData(cntData).strPayStateItem(8) & "</日>")

                '賃金支払対象期間_基礎日数
                strRecord(lngTargetPosition + 16) = Replace(strRecord(lngTargetPosition + 16), "</賃金支払対象期間_基礎日数>", strSetData(cntData).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>")

                '賃金額A
                strRecord(lngTargetPosition + 17) = Replace(strRecord(lngTargetPosition + 17), "</賃金額A>", strSetData(cntData).strPayStateItem(10) & "</賃金額A>")

                '賃金額B
                strRecord(lngTargetPosition + 18) = Replace(strRecord(lngTargetPosition + 18), "</賃金額B>", strSetData(cntData).strPayStateItem(11) & "</賃金額B>")

                '賃金額計
                strRecord(lngTargetPosition + 19) = Replace(strRecord(lngTargetPosition + 19), "</賃金額計>", strSetData(cntData).strPayStateItem(12) & "</賃金額計>")

                '備考
                strRecord(lngTargetPosition + 20) = Replace(strRecord(lngTargetPosition + 20), "</備考>", strSetData(cntData).strPayStateItem(13) & "</備考>")

                ' Each row block is 24 lines long. On page 1, row 2 starts at 81 + 48 = 129 and
                ' its 賃金額A line is 146. On page 2, row 11 starts at 399 + 264 = 663 and its 備考
                ' line is 683.
                lngTargetPosition += 24

            Next cntData
        End With

        '再度開く
        intHndWork = FreeFile()
        If GFlngFileOpen(strFilePath) <> 0 Then
            Call GSLogOut("× SetXML20338_2(" & strFilePath & "）" & "有無異常")
            Exit Function
        End If

        ' Output mode truncates the work file, and every line in strRecord is written back in
        ' order, edited or not.
        FileOpen(intHndWork, strFilePath, OpenMode.Output)

        For cntRecord = 0 To UBound(strRecord)
            PrintLine(intHndWork, strRecord(cntRecord))
        Next cntRecord

        FileClose(intHndWork)

        '戻す
        ChangeCodeResults = TransFile(1, strFilePath & vbNullChar, strSetFileName & vbNullChar)
        ' Direction 1 writes the edited work file back over the working XML, which the caller then
        ' loads as a DOM.
        If ChangeCodeResults <> 0 Then
            Call ErrLogMake(-57, intSinseiNum, "")
            Exit Function
        End If

        'ワーク削除
        Kill(strFilePath)

        ' Success is reported only after the file has been written back and Work.txt deleted.
        SetPayStatusInfo = 0

    End Function


End Module
