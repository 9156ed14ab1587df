Option Strict Off
Option Explicit On

''' <summary>
''' Holds the conversion of one input row into the wage certificate XML. The shared working state is
''' two files: the per-row copy of the template, named with the _01 suffix, and Work.txt in the
''' application folder. SetPayStatusInfo edits the first of these as plain text before the DOM ever
''' sees it.
''' </summary>
Module basSetXML20455_2
	
	'********************************************************************************
	'申立書変換処理
	'
	'　NAME          :  SetXML20455_2
	'
	'  MODIFY        :  1.00 ( 04 11 18 )
	'********************************************************************************
	
	Private Structure T_PayStateSet
		''' <summary>
		''' One table row: 14 trimmed cells, in the order SetPayStatusInfo writes them.
		''' </summary>
		Public strPayStateItem() As String
	End Structure


    ''' <summary>
    ''' Fills the wage certificate XML for one input row and files it into set intSinSetNum. Returns
    ''' 0 on success and -1 on any failure, with an error log entry for each failure. The first
    ''' failure stops processing, so the file may be left partly written.
    ''' </summary>
    Function SetXML20455_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short

        ' Running total of XMLItemWrite return codes. A nonzero total is treated as failure at the
        ' next check. SetPayStatusInfo uses the same name for a line index instead.
        Dim lngBase_X As Short
        Dim i As Short

        ' Row index for both table scans. The second scan resets it to 0 before reuse.
        Dim intLoop As Short

        Dim strTemplateFName As String

        Dim strTempFile As String

        Dim objDom As MSXML2.DOMDocument60
        Dim objNode As MSXML2.IXMLDOMNode

        Dim intRtnCode As Short

        ' Holds the filled rows of one table at a time. It is rebuilt for the second table, so the
        ' two tables never share rows.
        Dim strPayStateSetTable() As T_PayStateSet

        Dim strXPath As String

        ' No explicit start value is set before the first scan, so it relies on the Short default
        ' of 0. It counts filled rows and is passed to SetPayStatusInfo as the number of rows to
        ' insert.
        Dim intPayStateInfoNum As Short

        Dim strFileName As String

        'オブジェクト生成
        objDom = New MSXML2.DOMDocument60Class
        ' The node is filled only later by XMLLoad. Until then it stays Nothing, which is why the
        ' early exits before the load have no node to use.
        objNode = Nothing

        ' Set up front so that every Exit Function below returns -1. Only the final assignment at
        ' the end of the function turns the result into 0.
        SetXML20455_2 = -1
        lngBase_X = 0
        intLoop = 0

        ' Every call copies from the same template to the same _01 file, so each row starts from a
        ' fresh copy and overwrites the previous one.
        strTemplateFName = My.Application.Info.DirectoryPath & "\XML\" & "495000020455030000.xml"

        'テンプレートファイルを複製
        FileCopy(strTemplateFName, My.Application.Info.DirectoryPath & "\XML\" & "495000020455030000_01.xml")

        ' All edits, both the text edits and the DOM save, go to this copy. The template file
        ' itself is only ever read.
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020455030000_01.xml"

        '賃金支払状況等２情報登録(控除)
        ReDim strPayStateSetTable(0)
        ' Scans rows 0 to 11 of the first table. It stops either at the first empty row or after
        ' 12 rows, whichever comes first.
        Do

            ' A row counts as filled if any of its cells at offsets 0, 5, 10 or 13 is non-blank.
            ' The first empty row ends the scan, so filled rows after a gap are never read. Row n
            ' of this table uses cells 44 + 14n through 57 + 14n. For example, row 11 uses cells
            ' 198–211.
            If (Trim(strFileLineData.strFileCellData(intLoop * 14 + 44)) <> "") Or _
               (Trim(strFileLineData.strFileCellData(intLoop * 14 + 49)) <> "") Or _
               (Trim(strFileLineData.strFileCellData(intLoop * 14 + 54)) <> "") Or _
               (Trim(strFileLineData.strFileCellData(intLoop * 14 + 57)) <> "") Then


                ' Rows are added in order from 0 with no gaps, so the table's upper bound is
                ' always the row count minus one.
                ReDim Preserve strPayStateSetTable(intLoop)

                ' The row element is new, so this allocates its 14 slots, numbered 0 to 13.
                ReDim Preserve strPayStateSetTable(intLoop).strPayStateItem(13)

                For i = 0 To 13
                    ' Item i of row n is cell 44 + 14n + i, trimmed. For example, row 1 item 13 is
                    ' cell 44 + 14 + 13 = 57 + 14 = 71.
                    strPayStateSetTable(intLoop).strPayStateItem(i) = Trim(strFileLineData.strFileCellData(intLoop * 14 + 44 + i))
                Next

                ' The count equals intLoop + 1 after each filled row, because rows are never
                ' skipped.
                intPayStateInfoNum = intPayStateInfoNum + 1
            Else
                ' If row 0 is empty, the count stays 0, and SetPayStatusInfo then returns 0
                ' without touching the file.
                Exit Do
            End If

            ' After row 11 this becomes 12, which triggers the exit check just below.
            intLoop = intLoop + 1

            ' At most 12 rows are read from each table.
            If intLoop >= 12 Then
                Exit Do
            End If
        Loop

        ' The two tables are written into the file text before XMLLoad. The DOM is then loaded
        ' from the edited file, so its later save keeps these rows. If the load ran first, the
        ' save would overwrite them.
        intRtnCode = SetPayStatusInfo(intPayStateInfoNum, strPayStateSetTable, strFileName, 1)

        ' A nonzero result covers every failure inside SetPayStatusInfo, including the ones it
        ' logs only through GSLogOut. Each of these is logged here as -54 as well.
        If intRtnCode <> 0 Then
            ' -54 means table insertion failed. No DOM has been loaded yet.
            Call ErrLogMake(-54, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '賃金支払状況等２情報登録(対象)
        ReDim strPayStateSetTable(0)
        ' Reset so the first table's row count does not carry over into the second table.
        intPayStateInfoNum = 0

        intLoop = 0

        ' Same rules as the first scan: it stops at the first empty row and reads at most 12 rows.
        Do

            ' Same scan for the second table, starting at cell 235. Row 11 ends at cell 402, just
            ' before the continuation-sheet cell 403.
            If (Trim(strFileLineData.strFileCellData(intLoop * 14 + 235)) <> "") Or _
               (Trim(strFileLineData.strFileCellData(intLoop * 14 + 240)) <> "") Or _
               (Trim(strFileLineData.strFileCellData(intLoop * 14 + 245)) <> "") Or _
               (Trim(strFileLineData.strFileCellData(intLoop * 14 + 248)) <> "") Then
                ReDim Preserve strPayStateSetTable(intLoop)

                ReDim Preserve strPayStateSetTable(intLoop).strPayStateItem(13)

                For i = 0 To 13
                    ' Item i of row n is cell 235 + 14n + i. For example, row 0 item 4 is cell
                    ' 239.
                    strPayStateSetTable(intLoop).strPayStateItem(i) = Trim(strFileLineData.strFileCellData(intLoop * 14 + 235 + i))
                Next

                intPayStateInfoNum = intPayStateInfoNum + 1

            Else
                Exit Do
            End If

            intLoop = intLoop + 1

            If intLoop >= 12 Then
                Exit Do
            End If
        Loop

        ' Page number 2 makes SetPayStatusInfo insert these rows starting at line index 399 of the
        ' file instead of 81.
        intRtnCode = SetPayStatusInfo(intPayStateInfoNum, strPayStateSetTable, strFileName, 2)

        If intRtnCode <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        'テンプレート読込
        intRtnCode = XMLLoad(strFileName, "DataRoot", objDom, objNode)

        ' From here on, the rows inserted as text are part of the loaded DOM. The single-value
        ' fields below go through the DOM instead.
        If (intRtnCode <> 0) Then
            ' -42 means the edited file could not be loaded.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' The paths below have no leading slash. Each is passed together with objNode, the node
        ' that XMLLoad produced for the DataRoot element.
        strXPath = "A-250240-002_1/"

        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Cells are tested trimmed, but the untrimmed cell is written. The parentheses pass a
            ' copy, so XMLItemWrite cannot change the cell. Blank cells are skipped and keep the
            ' template's default value.
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(3)), strXPath & "被保険者番号/被保険者番号4桁", objNode)
            ' Return codes are summed, so any nonzero result from these writes fails the check
            ' below with -55.
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（被保険者番号／被保険者番号6桁）
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            ' Cells 3 to 43 each feed exactly one path under this prefix, in the same
            ' test-then-write pattern.
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(4)), strXPath & "被保険者番号/被保険者番号6桁", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（被保険者番号／被保険者番号CD）
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(5)), strXPath & "被保険者番号/被保険者番号CD", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所番号/事業所番号4桁）
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(6)), strXPath & "事業所番号/事業所番号4桁", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所番号/事業所番号6桁）
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(7)), strXPath & "事業所番号/事業所番号6桁", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所番号/事業所番号CD）
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(8)), strXPath & "事業所番号/事業所番号CD", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（フリガナ）
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(9)), strXPath & "フリガナ", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の氏名）
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(10)), strXPath & "六十歳に達した者の氏名", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所／名称）
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(11)), strXPath & "事業所/名称", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所／所在地）
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(12)), strXPath & "事業所/所在地", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所／電話番号／市外局番）
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(13)), strXPath & "事業所/電話番号/市外局番", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所／電話番号／市内局番）
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(14)), strXPath & "事業所/電話番号/市内局番", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業所／電話番号／加入者番号）
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(15)), strXPath & "事業所/電話番号/加入者番号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の住所又は居所／郵便番号／配達局番号）
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(16)), strXPath & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の住所又は居所／郵便番号／町域番号）
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(17)), strXPath & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の住所又は居所／住所）
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(18)), strXPath & "六十歳に達した者の住所又は居所/住所", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の住所又は居所／電話番号／市外局番）
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(19)), strXPath & "六十歳に達した者の住所又は居所/電話番号/市外局番", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の住所又は居所／電話番号／市内局番）
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(20)), strXPath & "六十歳に達した者の住所又は居所/電話番号/市内局番", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の住所又は居所／電話番号／加入者番号）
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(21)), strXPath & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した日等の年月日／年号）
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(22)), strXPath & "六十歳に達した日等の年月日/年号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した日等の年月日／年）
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(23)), strXPath & "六十歳に達した日等の年月日/年", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した日等の年月日／月）
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(24)), strXPath & "六十歳に達した日等の年月日/月", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した日等の年月日／日）
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(25)), strXPath & "六十歳に達した日等の年月日/日", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の生年月日／年号）
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(26)), strXPath & "六十歳に達した者の生年月日/年号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の生年月日／年）
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(27)), strXPath & "六十歳に達した者の生年月日/年", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の生年月日／月）
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(28)), strXPath & "六十歳に達した者の生年月日/月", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した者の生年月日／日）
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(29)), strXPath & "六十歳に達した者の生年月日/日", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業主／住所）
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(30)), strXPath & "事業主/住所", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（事業主／氏名）
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(31)), strXPath & "事業主/氏名", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した日等の翌日／月）
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(32)), strXPath & "六十歳に達した日等の翌日/月", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（六十歳に達した日等の翌日／日）
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(33)), strXPath & "六十歳に達した日等の翌日/日", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／被保険者期間算定対象期間_前日／月）
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ' Cells 34 to 43 form the single row of the first wage section. Unlike the two tables,
            ' this row is written through the DOM, not inserted as text.
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(34)), strXPath & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／被保険者期間算定対象期間_前日／日）
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(35)), strXPath & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／被保険者期間算定対象期間_基礎日数）
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(36)), strXPath & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／賃金支払対象期間_前日／月）
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(37)), strXPath & "賃金支払状況等1/賃金支払対象期間_前日/月", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／賃金支払対象期間_前日／日）
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(38)), strXPath & "賃金支払状況等1/賃金支払対象期間_前日/日", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／賃金支払対象期間_基礎日数）
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(39)), strXPath & "賃金支払状況等1/賃金支払対象期間_基礎日数", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／賃金額A）
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(40)), strXPath & "賃金支払状況等1/賃金額A", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／賃金額B）
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(41)), strXPath & "賃金支払状況等1/賃金額B", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／賃金額計）
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(42)), strXPath & "賃金支払状況等1/賃金額計", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金支払状況等1／備考）
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(43)), strXPath & "賃金支払状況等1/備考", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（賃金に関する特記事項）
        If Trim(strFileLineData.strFileCellData(212)) <> "" Then
            ' Cell 212 comes right after cell 211, the last cell that the first table can use.
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(212)), strXPath & "賃金に関する特記事項", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／作成年月日／年号）
        If Trim(strFileLineData.strFileCellData(213)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(213)), strXPath & "社会保険労務士記載欄/作成年月日/年号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／作成年月日／年）
        If Trim(strFileLineData.strFileCellData(214)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(214)), strXPath & "社会保険労務士記載欄/作成年月日/年", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／作成年月日／月）
        If Trim(strFileLineData.strFileCellData(215)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(215)), strXPath & "社会保険労務士記載欄/作成年月日/月", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／作成年月日／日）
        If Trim(strFileLineData.strFileCellData(216)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(216)), strXPath & "社会保険労務士記載欄/作成年月日/日", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／提出代行者_事務代理者の表示）
        If Trim(strFileLineData.strFileCellData(217)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(217)), strXPath & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／氏名）
        If Trim(strFileLineData.strFileCellData(218)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(218)), strXPath & "社会保険労務士記載欄/氏名", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／電話番号／市外局番）
        If Trim(strFileLineData.strFileCellData(219)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(219)), strXPath & "社会保険労務士記載欄/電話番号/市外局番", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／電話番号／市内局番）
        If Trim(strFileLineData.strFileCellData(220)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(220)), strXPath & "社会保険労務士記載欄/電話番号/市内局番", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／電話番号／加入者番号）
        If Trim(strFileLineData.strFileCellData(221)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(221)), strXPath & "社会保険労務士記載欄/電話番号/加入者番号", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（社会保険労務士記載欄／付記欄）
        If Trim(strFileLineData.strFileCellData(222)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(222)), strXPath & "社会保険労務士記載欄/付記欄", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        ' lngBase_X is not reset after this check. The later checks pass only because this point
        ' is reached with a total of 0.
        If lngBase_X <> 0 Then
            Call ErrLogMake(-55, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        'データ書き込み
        strXPath = "A-250240-002_2/続紙/"

        'XPath（賃金に関する特記事項）
        If Trim(strFileLineData.strFileCellData(403)) <> "" Then
            ' Cell 403 goes under the continuation sheet of the second page, so this write uses
            ' its own prefix.
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(403)), strXPath & "賃金に関する特記事項", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        ' The total can only be nonzero here if the cell 403 write failed, because the earlier
        ' check required 0.
        If lngBase_X <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        strXPath = "A-250240-002_2/"

        'XPath（check_flg）
        If Trim(strFileLineData.strFileCellData(404)) <> "" Then
            ' The two flag cells 404 and 405 go directly under the second-page prefix.
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(404)), strXPath & "check_flg", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        'XPath（check_flg2）
        If Trim(strFileLineData.strFileCellData(405)) <> "" Then
            intRtnCode = XMLItemWrite((strFileLineData.strFileCellData(405)), strXPath & "check_flg2", objNode)
            lngBase_X = lngBase_X + intRtnCode
        End If

        ' This check logs the same -56 as the continuation-sheet check, so the log entry alone
        ' does not tell which of the two writes failed.
        If lngBase_X <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        'テンプレート書き込み
        intRtnCode = XMLSave(strFileName, objDom)

        If intRtnCode <> 0 Then
            ' -46 means the save failed. The table rows already in the file are kept either way.
            Call ErrLogMake(-46, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '統括セット一時ファイル名抽出
        strTempFile = GetFileName(strFileName)

        'フォルダセット
        intRtnCode = AppointSetFolder(strFileName, intSinSetNum + 1, strTempFile)

        ' -41 means filing into the set folder failed. The saved XML is already complete at this
        ' point.
        If intRtnCode <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' The filed name goes in slot 0 of the unit's temporary file list.
        strSinseiUnit.strTempFileName(0) = strTempFile

        ' Logged only after the file has been saved and filed.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        objNode = Nothing
        objDom = Nothing

        ' The only place the result becomes 0. Every other path ends with -1.
        SetXML20455_2 = 0


    End Function
    '*******************************************************************************
    'SUB NAME   :賃金支払状況等2情報の設定
    '
    '   MODIFY 1.0    2010.10.18
    '*******************************************************************************
    Private Function SetPayStatusInfo(ByVal intSetNum As Short, ByRef strSetData() As T_PayStateSet, ByRef strSetFileName As String, ByVal intPageNum As Short) As Short 

        ''変数定義
        Dim i As Short
        ' File number from FreeFile. It is fetched again before each open, because the file is
        ' closed in between.
        Dim IntFileNum As Short
        Dim lngBase_X As Short
        ' Holds the lines of the working copy, numbered from 0. The insertion offsets below index
        ' into this array.
        Dim strFileLineData() As String
        Dim intActRecNum As Short
        Dim intRtnCode As Integer

        ' Starts empty so that ReDim Preserve grows the array one line at a time from index 0.
        strFileLineData = Nothing

        ' Every Exit Function below returns -1 unless the code first reaches one of the two places
        ' that set 0.
        SetPayStatusInfo = -1

        ' With no rows the file is left untouched and the call counts as success.
        If intSetNum = 0 Then
            ' Only the page number and a "none" message are logged. The caller's file is left
            ' exactly as it was.
            Call GSLogOut(intPageNum & "頁目:雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報 なし。")
            SetPayStatusInfo = 0
            Exit Function
        Else

            '控除前賃金支払状況等情報セット
            'ワークファイルの存在チェック
            If PathFileExists(strSetFileName) = 0 Then
                ' A missing working file is logged as -38 with its path. The caller then also logs
                ' -54.
                Call ErrLogMake(-38, intSinseiNum, strSetFileName)
                Exit Function
            End If

            'ファイル複写
            intRtnCode = TransFile(0, (strSetFileName & vbNullChar), (My.Application.Info.DirectoryPath & "\Work.txt" & vbNullChar))

            ' -57 marks a failed copy. The same code is used for the copy back at the end.
            If intRtnCode <> 0 Then
                Call ErrLogMake(-57, intSinseiNum, "")
                Exit Function
            End If

            'ワークファイルオープン
            IntFileNum = FreeFile()

            ' A nonzero result here ends the call with -1 and writes only a GSLogOut line, with no
            ' ErrLogMake entry.
            intRtnCode = GFlngFileOpen(My.Application.Info.DirectoryPath & "\Work.txt")

            If intRtnCode <> 0 Then
                GSLogOut("× SetXML20455_2(" & My.Application.Info.DirectoryPath & "\Work.txt" & "）有無異常")
                Exit Function
            End If

            ' The copy is read line by line, so each array element is one physical line of the XML
            ' text.
            FileOpen(IntFileNum, My.Application.Info.DirectoryPath & "\Work.txt", OpenMode.Input)

            intActRecNum = 0

            'ファイル取込
            Do Until EOF(IntFileNum)
                ReDim Preserve strFileLineData(intActRecNum)
                strFileLineData(intActRecNum) = LineInput(IntFileNum)
                intActRecNum = intActRecNum + 1
            Loop

            'ファイルクローズ
            FileClose(IntFileNum)

            ' Page 1 rows start at line index 81 and page 2 rows at 399. Any other page number
            ' leaves the base at 0.
            If intPageNum = 1 Then
                '控除前賃金支払状況等情報
                lngBase_X = 81
            ElseIf intPageNum = 2 Then
                '控除対象賃金支払状況等情報
                lngBase_X = 399
            End If

            'データ追加　２情報は必ず１行づつなので改行に対するケアは必要なし
            For i = 0 To intSetNum - 1

                ' Each Replace puts the escaped value just before the named closing tag on one
                ' fixed line of the row block. For example, "<月></月>" with item "4" becomes
                ' "<月>4</月>". If that tag appears twice on a line, both get the value.
                strFileLineData(lngBase_X) = Replace(strFileLineData(lngBase_X), "</月>", XmlText(strSetData(i).strPayStateItem(0)) & "</月>")

                ' Offsets 0, 1, 4, 5, 7, 9, 10, 13, 14, 16, 17, 18, 19 and 20 of each 24-line
                ' block receive items 0 to 13 in order. The other offsets in the block are not
                ' edited.
                strFileLineData(lngBase_X + 1) = Replace(strFileLineData(lngBase_X + 1), "</日>", XmlText(strSetData(i).strPayStateItem(1)) & "</日>")

                strFileLineData(lngBase_X + 4) = Replace(strFileLineData(lngBase_X + 4), "</月>", XmlText(strSetData(i).strPayStateItem(2)) & "</月>")

                strFileLineData(lngBase_X + 5) = Replace(strFileLineData(lngBase_X + 5), "</日>", XmlText(strSetData(i).strPayStateItem(3)) & "</日>")

                ' The item is matched by its unique closing tag name, unlike the shared 月 and 日
                ' tags, which rely only on the line offset.
                strFileLineData(lngBase_X + 7) = Replace(strFileLineData(lngBase_X + 7), "</被保険者期間算定対象期間_基礎日数>", XmlText(strSetData(i).strPayStateItem(4)) & "</被保険者期間算定対象期間_基礎日数>")

                strFileLineData(lngBase_X + 9) = Replace(strFileLineData(lngBase_X + 9), "</月>", XmlText(strSetData(i).strPayStateItem(5)) & "</月>")

                strFileLineData(lngBase_X + 10) = Replace(strFileLineData(lngBase_X + 10), "</日>", XmlText(strSetData(i).strPayStateItem(6)) & "</日>")

                ' For page 1, row 2, the base is 81 + 2 × 24 = 129, so this item lands on line
                ' index 142.
                strFileLineData(lngBase_X + 13) = Replace(strFileLineData(lngBase_X + 13), "</月>", XmlText(strSetData(i).strPayStateItem(7)) & "</月>")

                strFileLineData(lngBase_X + 14) = Replace(strFileLineData(lngBase_X + 14), "</日>", XmlText(strSetData(i).strPayStateItem(8)) & "</日>")

                strFileLineData(lngBase_X + 16) = Replace(strFileLineData(lngBase_X + 16), "</賃金支払対象期間_基礎日数>", XmlText(strSetData(i).strPayStateItem(9)) & "</賃金支払対象期間_基礎日数>")

                strFileLineData(lngBase_X + 17) = Replace(strFileLineData(lngBase_X + 17), "</賃金額A>", XmlText(strSetData(i).strPayStateItem(10)) & "</賃金額A>")

                strFileLineData(lngBase_X + 18) = Replace(strFileLineData(lngBase_X + 18), "</賃金額B>", XmlText(strSetData(i).strPayStateItem(11)) & "</賃金額B>")

                strFileLineData(lngBase_X + 19) = Replace(strFileLineData(lngBase_X + 19), "</賃金額計>", XmlText(strSetData(i).strPayStateItem(12)) & "</賃金額計>")

                ' The last row edits base + 20. For page 1 with 12 rows that is 81 + 11 × 24 + 20
                ' = 365, and for page 2 it is 399 + 264 + 20 = 683. The file must have at least
                ' that many lines.
                strFileLineData(lngBase_X + 20) = Replace(strFileLineData(lngBase_X + 20), "</備考>", XmlText(strSetData(i).strPayStateItem(13)) & "</備考>")

                ' Move to the next 24-line row block.
                lngBase_X = lngBase_X + 24
            Next

            'ワークファイル作成
            IntFileNum = FreeFile()

            ' The same check and log as before the read. A nonzero result returns -1 with the
            ' edited lines unsaved.
            intRtnCode = GFlngFileOpen(My.Application.Info.DirectoryPath & "\Work.txt")

            If intRtnCode <> 0 Then
                GSLogOut("× SetXML20455_2(" & My.Application.Info.DirectoryPath & "\Work.txt" & "）有無異常")
                Exit Function
            End If

            ' Output mode truncates Work.txt before every line is written back, including
            ' unchanged ones.
            FileOpen(IntFileNum, My.Application.Info.DirectoryPath & "\Work.txt", OpenMode.Output)

            ' Every line read is written back in its original order, edited or not.
            For i = 0 To UBound(strFileLineData)
                ' PrintLine ends each line, including the last, with a line terminator.
                PrintLine(IntFileNum, strFileLineData(i))
            Next

            'ファイルクローズ
            FileClose(IntFileNum)

            ' Copies the rewritten text back over the working file that the caller later loads as
            ' XML.
            intRtnCode = TransFile(1, (My.Application.Info.DirectoryPath & "\Work.txt" & vbNullChar), (strSetFileName & vbNullChar))

            ' A nonzero result returns -1, so the caller logs -54 on top of this -57.
            If intRtnCode <> 0 Then
                Call ErrLogMake(-57, intSinseiNum, "")
                Exit Function
            End If

            ' Deleted only on success, so the next call starts with Work.txt missing.
            Kill(My.Application.Info.DirectoryPath & "\Work.txt")

            ' Reached only when the copy back has succeeded and Work.txt has been removed.
            SetPayStatusInfo = 0

        End If

    End Function

    ''' <summary>
    ''' Inserted values go straight into the XML text, so &amp;, &lt;, &gt;, quotes and apostrophes
    ''' are escaped. Nothing becomes an empty string.
    ''' </summary>
    Private Function XmlText(ByVal strValue As String) As String
        If strValue Is Nothing Then
            Return ""
        End If
        ' Escape replaces each of the five special characters with its entity. For example, "A&B"
        ' becomes "A&amp;B".
        Return System.Security.SecurityElement.Escape(strValue)
    End Function

End Module
