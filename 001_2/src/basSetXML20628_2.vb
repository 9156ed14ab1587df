Imports MSXML2

''' <summary>
''' Builds one certificate file per batch data row. Wage rows are edited as text first, then the
''' single fields through the DOM, and the result is saved and moved into the set's folder.
''' </summary>
Module basSetXML20628_2
    ''' <summary>
    ''' Key from which both the template name and the working-copy name are built; nothing else in
    ''' this module uses it.
    ''' </summary>
    Private Const FileID = "495000020628030276"

    '********************************************************************
    '*  機能      ：XMLテンプレート XML集約ファイル[20628_2]にデータをセットする
    '*
    '*  戻り値    ：０ ：正常終了 －１ ：異常終了
    '*
    '*  機能説明　：
    '*
    '*  備考      ：
    '*
    '********************************************************************
    Public Function SetXML20628_2(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit _
                                 ) As Short

        ' Serves as both the row index and the wage-table array index in the two scan loops.
        Dim intLoopCnt As Short
        ' Holds the result of the latest helper call; each helper called here signals success with
        ' 0.
        Dim intErrChk As Short
        ' Never assigned before use, so it starts at the Short default of 0 and grows by each
        ' XMLItemWrite result. It is never reset, so the later checks also see the earlier totals.
        Dim intErrSum As Short
        ' Stays empty until XMLLoad fills it from the edited copy; XMLSave later writes it back to
        ' the same path.
        Dim MDomDocument As New DOMDocument60
        ' Set by XMLLoad and used as the base node for every relative path handed to XMLItemWrite.
        Dim objParentNode As IXMLDOMNode = Nothing

        ' Starts as -1 so every early Exit Function reports failure; only the final step sets 0.
        SetXML20628_2 = -1

        'XMLファイル名
        Const TEMP_XML_FILE = FileID & ".xml"
        ' Root element name handed to XMLLoad together with the file path.
        Const C_strRootName As String = "DataRoot"

        Dim strFilePath As String
        ' Path of the template in the XML folder under the application directory; it is only read,
        ' as the source of the copy.
        Dim strFilePath2 As String = My.Application.Info.DirectoryPath & "\XML\" & TEMP_XML_FILE

        ' Every run writes into a copy named FileID_01.xml, so the template FileID.xml itself is
        ' never modified.
        FileCopy(strFilePath2, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        ' Both SetPayStatusInfo passes edit this copy as plain text before XMLLoad reads it. If
        ' the file were loaded first, the DOM would hold the unedited content, and XMLSave to this
        ' same path would then wipe the wage rows.
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XML出力[賃金支払状況等1情報]に出力する賃金の内容の抽出
        Dim intPayStateSetCnt As Short
        ' Holds one page's wage rows at a time; each element carries the 14 trimmed cells of one
        ' row.
        Dim uTblPayState() As T_PayStateSet
        ' Index of a cell within a row, 0 to 13, matching the item index that SetPayStatusInfo
        ' reads.
        Dim intDetailNum As Short

        ' Each page starts from a one-element array. A page with no rows passes that array with a
        ' count of 0.
        ReDim uTblPayState(0)
        intPayStateSetCnt = 0
        ' At most 12 rows are read per page, each row a run of 14 cells.
        For intLoopCnt = 0 To 11
            ' Row i of page 1 uses cells 44 + i * 14 to 57 + i * 14. It counts as present when any
            ' of its cells at offset 0, 5, 10 or 13 is non-blank; for example, row 2 checks cells
            ' 72, 77, 82 and 85. The 12 rows span cells 44 to 211, and the single fields resume at
            ' cell 212.
            If Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 44)) <> "" Or _
               Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 49)) <> "" Or _
               Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 54)) <> "" Or _
               Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 57)) <> "" Then

                ' Because the scan stops at the first gap, intLoopCnt is always the number of rows
                ' found so far minus one, so the array stays exactly as long as the count passed
                ' on.
                ReDim Preserve uTblPayState(intLoopCnt)
                ' The nested ReDim gives the new element its own 14 strings, indexes 0 to 13.
                ' Without it the element's array would be Nothing and the assignments below would
                ' fail.
                ReDim Preserve uTblPayState(intLoopCnt).strPayStateItem(13)
                ' Each of the row's 14 cells is stored trimmed, at the same offset it has within
                ' the row.
                For intDetailNum = 0 To 13
                    uTblPayState(intLoopCnt).strPayStateItem(intDetailNum) = _
                        Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 44 + intDetailNum))
                Next
                ' The count handed to SetPayStatusInfo equals the number of leading filled rows,
                ' from 0 to 12.
                intPayStateSetCnt = intPayStateSetCnt + 1
            Else
                ' The scan stops at the first row whose four key cells are all blank, so rows must
                ' be contiguous. A filled row after a gap is never output.
                Exit For
            End If
        Next

        '========================================================================
        '賃金支払状況等1情報をセット
        '========================================================================
        intErrChk = SetPayStatusInfo(intPayStateSetCnt, uTblPayState, strFilePath, 1)
        ' A page 1 failure is logged with code -54 and intSinseiNum, then the function returns the
        ' -1 set at entry.
        If intErrChk <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            ' Both references are dropped before leaving; the copy FileID_01.xml stays in the XML
            ' folder with whatever edits were already made.
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        'XML出力[賃金支払状況等2情報]に出力する賃金の内容の抽出
        ReDim uTblPayState(0)
        ' The ReDim above discards page 1's rows so none carry over into page 2.
        intPayStateSetCnt = 0
        intLoopCnt = 0
        ' The page 2 scan follows the same rules as page 1: at most 12 contiguous rows, stopping
        ' at the first blank one.
        For intLoopCnt = 0 To 11
            ' Same layout as page 1 but based at cell 235. The 12 rows span cells 235 to 402, and
            ' row i is tested on cells 235, 240, 245 and 248 plus i * 14.
            If Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 235)) <> "" Or _
               Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 240)) <> "" Or _
               Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 245)) <> "" Or _
               Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 248)) <> "" Then

                ' As on page 1, the array grows to intLoopCnt + 1 elements, one per row found.
                ReDim Preserve uTblPayState(intLoopCnt)
                ' Fresh 14-item array for the new row, indexes 0 to 13.
                ReDim Preserve uTblPayState(intLoopCnt).strPayStateItem(13)
                For intDetailNum = 0 To 13
                    uTblPayState(intLoopCnt).strPayStateItem(intDetailNum) = _
                        Trim(strFileLineData.strFileCellData(intLoopCnt * 14 + 235 + intDetailNum))
                Next
                ' The final count is 0 to 12; a count of 0 makes SetPayStatusInfo skip the page.
                intPayStateSetCnt = intPayStateSetCnt + 1
            Else
                ' Rows after the first blank row on page 2 are ignored, as on page 1.
                Exit For
            End If
        Next

        '========================================================================
        '賃金支払状況等2情報をセット
        '========================================================================
        intErrChk = SetPayStatusInfo(intPayStateSetCnt, uTblPayState, strFilePath, 2)
        ' A page 2 failure uses the same code -54 as page 1, so the log entry alone does not say
        ' which page failed.
        If intErrChk <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        'XMLファイルを読み込む
        intErrChk = XMLLoad(strFilePath, C_strRootName, MDomDocument, objParentNode)
        ' Loads the text-edited copy into MDomDocument and sets objParentNode. A failure logs -42
        ' and returns -1 before any single field is written.
        If intErrChk <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'XML出力[雇用保険被保険者六十歳到達時等賃金証明書1情報]更新
        Dim strXmlHeader02 As String = "A-250240-002_1/"
        ' A field is written only when its cell is non-blank after Trim, so blank cells keep
        ' whatever the template holds. The value written is the untrimmed cell.
        If (Trim(strFileLineData.strFileCellData(3)) <> "") Then
            ' Paths are relative to objParentNode and start with strXmlHeader02. Cells 3 to 43 map
            ' in order onto fixed element paths of the first form part.
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(3), strXmlHeader02 & "被保険者番号/被保険者番号4桁", objParentNode)
            ' Errors are summed rather than checked one by one, so every field in this group is
            ' attempted before the single check below aborts.
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(4)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(4), strXmlHeader02 & "被保険者番号/被保険者番号6桁", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' Cells 3, 4 and 5 fill the three parts of 被保険者番号; cells 6, 7 and 8 likewise fill the
        ' three parts of 事業所番号.
        If (Trim(strFileLineData.strFileCellData(5)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(5), strXmlHeader02 & "被保険者番号/被保険者番号CD", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(6)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(6), strXmlHeader02 & "事業所番号/事業所番号4桁", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(7)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(7), strXmlHeader02 & "事業所番号/事業所番号6桁", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(8)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(8), strXmlHeader02 & "事業所番号/事業所番号CD", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' Cells 9 to 21 fill the name, office and address fields; each phone number is split
        ' across three cells.
        If (Trim(strFileLineData.strFileCellData(9)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(9), strXmlHeader02 & "フリガナ", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(10)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(10), strXmlHeader02 & "六十歳に達した者の氏名", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(11)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(11), strXmlHeader02 & "事業所/名称", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(12)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(12), strXmlHeader02 & "事業所/所在地", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(13)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(13), strXmlHeader02 & "事業所/電話番号/市外局番", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(14)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(14), strXmlHeader02 & "事業所/電話番号/市内局番", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(15)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(15), strXmlHeader02 & "事業所/電話番号/加入者番号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(16)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(16), strXmlHeader02 & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(17)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(17), strXmlHeader02 & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(18)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(18), strXmlHeader02 & "六十歳に達した者の住所又は居所/住所", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(19)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(19), strXmlHeader02 & "六十歳に達した者の住所又は居所/電話番号/市外局番", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(20)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(20), strXmlHeader02 & "六十歳に達した者の住所又は居所/電話番号/市内局番", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(21)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(21), strXmlHeader02 & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' Cells 22 to 29 hold two dates, each as four cells in the order 年号, 年, 月, 日.
        If (Trim(strFileLineData.strFileCellData(22)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(22), strXmlHeader02 & "六十歳に達した日等の年月日/年号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(23)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(23), strXmlHeader02 & "六十歳に達した日等の年月日/年", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(24)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(24), strXmlHeader02 & "六十歳に達した日等の年月日/月", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(25)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(25), strXmlHeader02 & "六十歳に達した日等の年月日/日", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(26)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(26), strXmlHeader02 & "六十歳に達した者の生年月日/年号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(27)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(27), strXmlHeader02 & "六十歳に達した者の生年月日/年", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(28)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(28), strXmlHeader02 & "六十歳に達した者の生年月日/月", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(29)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(29), strXmlHeader02 & "六十歳に達した者の生年月日/日", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' Cells 30 and 31 fill the 事業主 fields, while cells 32 and 33 hold only a month and a day.
        If (Trim(strFileLineData.strFileCellData(30)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(30), strXmlHeader02 & "事業主/住所", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(31)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(31), strXmlHeader02 & "事業主/氏名", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(32)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(32), strXmlHeader02 & "六十歳に達した日等の翌日/月", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(33)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(33), strXmlHeader02 & "六十歳に達した日等の翌日/日", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' Cells 34 to 43 go through the DOM to elements under 賃金支払状況等1. The page 1 table rows were
        ' already placed as text by SetPayStatusInfo before loading.
        If (Trim(strFileLineData.strFileCellData(34)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(34), strXmlHeader02 & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(35)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(35), strXmlHeader02 & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(36)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(36), strXmlHeader02 & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(37)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(37), strXmlHeader02 & "賃金支払状況等1/賃金支払対象期間_前日/月", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(38)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(38), strXmlHeader02 & "賃金支払状況等1/賃金支払対象期間_前日/日", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(39)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(39), strXmlHeader02 & "賃金支払状況等1/賃金支払対象期間_基礎日数", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(40)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(40), strXmlHeader02 & "賃金支払状況等1/賃金額A", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(41)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(41), strXmlHeader02 & "賃金支払状況等1/賃金額B", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(42)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(42), strXmlHeader02 & "賃金支払状況等1/賃金額計", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(43)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(43), strXmlHeader02 & "賃金支払状況等1/備考", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' The cell index jumps from 43 to 212 because cells 44 to 211 are the 12 page 1 rows read
        ' earlier.
        If (Trim(strFileLineData.strFileCellData(212)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(212), strXmlHeader02 & "賃金に関する特記事項", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' Cells 213 to 222 fill the 社会保険労務士記載欄 group: a four-part date, two text fields, a
        ' three-part phone number and a note.
        If (Trim(strFileLineData.strFileCellData(213)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(213), strXmlHeader02 & "社会保険労務士記載欄/作成年月日/年号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(214)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(214), strXmlHeader02 & "社会保険労務士記載欄/作成年月日/年", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(215)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(215), strXmlHeader02 & "社会保険労務士記載欄/作成年月日/月", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(216)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(216), strXmlHeader02 & "社会保険労務士記載欄/作成年月日/日", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(217)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(217), strXmlHeader02 & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(218)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(218), strXmlHeader02 & "社会保険労務士記載欄/氏名", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(219)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(219), strXmlHeader02 & "社会保険労務士記載欄/電話番号/市外局番", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(220)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(220), strXmlHeader02 & "社会保険労務士記載欄/電話番号/市内局番", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(221)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(221), strXmlHeader02 & "社会保険労務士記載欄/電話番号/加入者番号", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(222)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(222), strXmlHeader02 & "社会保険労務士記載欄/付記欄", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' One check covers cells 3 to 43 and 212 to 222. A nonzero sum logs -55 and returns -1
        ' without saving, so the DOM edits are discarded while the text edits already in the copy
        ' remain.
        If intErrSum <> 0 Then
            Call ErrLogMake(-55, intSinseiNum, "")
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        '続紙１
        Dim strXmlHeader As String = "A-250240-002_2/続紙/"
        ' Cell 403 follows page 2's last wage-row cell, 402.
        If (Trim(strFileLineData.strFileCellData(403)) <> "") Then
            ' Cell 403 goes to the 続紙 element under the second form part, using the new prefix.
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(403), strXmlHeader & "賃金に関する特記事項", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        ' intErrSum still carries the earlier total, which is 0 here because any non-zero sum has
        ' already exited above.
        If intErrSum <> 0 Then
            ' Reached only when the 続紙 write fails; it logs -56.
            Call ErrLogMake(-56, intSinseiNum, "")
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        ' The prefix drops 続紙/ so the two flags sit directly under the second part's path.
        strXmlHeader = "A-250240-002_2/"
        If (Trim(strFileLineData.strFileCellData(404)) <> "") Then
            ' Cells 404 and 405 are the last cells read; like every other single field, each is
            ' written only when non-blank.
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(404), strXmlHeader & "check_flg", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If
        If (Trim(strFileLineData.strFileCellData(405)) <> "") Then
            intErrChk = XMLItemWrite(strFileLineData.strFileCellData(405), strXmlHeader & "check_flg2", objParentNode)
            intErrSum = intErrSum + intErrChk
        End If

        ' Uses the same code -56 as the 続紙 check, so the log does not tell which of the two groups
        ' failed.
        If intErrSum <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        'XMLファイルに名前を付けて保存
        intErrChk = XMLSave(strFilePath, MDomDocument)
        ' Writes the DOM, holding both the text-edited wage rows and the single fields, back over
        ' the copy; a failure logs -46.
        If intErrChk <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        Dim strTmp As String
        ' The name returned by GetFileName is used both for the folder step and as the name stored
        ' in strSinseiUnit.
        strTmp = GetFileName(strFilePath)
        Dim lngWork As Long
        ' The set number passed on and logged is one-based (intSinSetNum + 1).
        lngWork = AppointSetFolder(strFilePath, intSinSetNum + 1, strTmp)
        ' A nonzero result from AppointSetFolder logs -41 and returns -1, leaving strSinseiUnit
        ' unchanged.
        If lngWork <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objParentNode = Nothing
            MDomDocument = Nothing
            Exit Function
        End If

        ' The file name is recorded for the set only after both the save and the folder step have
        ' succeeded.
        strSinseiUnit.strTempFileName(0) = strTmp

        ' The log message uses the same one-based set number.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Reached only after every step above has succeeded.
        objParentNode = Nothing
        MDomDocument = Nothing

        ' The only place in this function that returns 0.
        SetXML20628_2 = 0
    End Function

    '********************************************************************************
    '* 機能　：賃金支払状況等をセットする
    '*
    '* 戻り値：０　：　正常終了　－１　：　異常終了
    '*
    '* 機能説明：賃金支払状況等をワークファイルに書き込みXML設定
    '*
    '* 備考　：
    '*
    '********************************************************************************
    Private Function SetPayStatusInfo(ByVal intSetNum As Short, _
                                      ByRef strSetData() As T_PayStateSet, _
                                      ByRef strSetFileName As String, _
                                      ByVal intPageNum As Short _
                                     ) As Short

        ' While reading, intj indexes lines; while escaping, it indexes items. inti indexes rows
        ' in the edit loop and lines in the write-back.
        Dim inti As Short
        Dim intj As Short
        Dim intFileNum As Short
        Dim strPrtData() As String = Nothing
        Dim strFileName As String
        Dim strWorkFileName As String
        ' Index of the first line of the current row's block; it is set per page and advances by
        ' 24 per row.
        Dim intPageTextCnt As Short
        ' Copy of intPageTextCnt from which each row's line offsets are counted.
        Dim intSetTextCnt As Short
        Dim strResultFile As String
        Dim lngRtn As Long

        ' Starts as -1 so every early Exit Function reports failure; only a page without rows or a
        ' completed write-back returns 0.
        SetPayStatusInfo = -1

        ' A page with no rows is not an error: the file is left untouched and 0 is returned.
        If intSetNum = 0 Then
            ' Logs that the page has no wage rows; the message carries the page number.
            Call GSLogOut(intPageNum & "頁目:雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報 なし。")
            SetPayStatusInfo = 0
            Exit Function
        End If

        'XMLのデータファイルを読込む
        strFileName = strSetFileName
        ' PathFileExists returns 0 when the path is missing; that case logs -38 with the path and
        ' returns -1.
        lngRtn = PathFileExists(strFileName)
        If lngRtn = 0 Then
            Call ErrLogMake(-38, intSinseiNum, strSetFileName)
            Exit Function
        End If

        'ワークファイルパスを作成
        strWorkFileName = My.Application.Info.DirectoryPath & "\Work.txt"

        'ファイル属性変換
        lngRtn = TransFile(0, strSetFileName & vbNullChar, strWorkFileName & vbNullChar)
        ' TransFile mode 0 converts the set file into Work.txt in the application folder, with
        ' both paths passed null-terminated; a nonzero result logs -57. The same fixed Work.txt is
        ' reused by every call.
        If lngRtn <> 0 Then
            Call ErrLogMake(-57, intSinseiNum, "")
            Exit Function
        End If

        ' FreeFile gives a file number not in use; it is fetched again before the write-back,
        ' after FileClose has released this one.
        intFileNum = FreeFile()

        strResultFile = strWorkFileName

        ' GFlngFileOpen must return 0 before Work.txt is opened for reading; otherwise the call
        ' logs a message and returns -1.
        If GFlngFileOpen(strResultFile) <> 0 Then
            Call GSLogOut("× SetXML20455_2(" & strResultFile & "）有無異常")
            Exit Function

        End If

        'テキストファイルを開く
        FileOpen(intFileNum, strWorkFileName, OpenMode.Input)

        intj = 0
        ' The whole file is held in memory as an array of lines, with index 0 for the first line.
        Do While Not EOF(intFileNum)
            ' Every line of the work file is kept, growing the array by one per line, so the whole
            ' file can be written back with only the target lines changed.
            ReDim Preserve strPrtData(intj)
            strPrtData(intj) = LineInput(intFileNum)
            intj = intj + 1
        Loop

        ' Closed before editing, because the write-back reopens the same file in output mode.
        FileClose(intFileNum)

        '賃金の内容の挿入する行番号の設定
        If intPageNum = 1 Then
            ' Zero-based index of the first line of row 0 on page 1. For example, row 2 starts at
            ' 81 + 2 * 24 = 129, and its 賃金額A line is 129 + 17 = 146.
            intPageTextCnt = 81
        ElseIf intPageNum = 2 Then
            intPageTextCnt = 399
        End If

        ' intSetNum rows are edited, one after another from the page's first line.
        For inti = 0 To intSetNum - 1

            ' Each row's 14 items are escaped in place first. Since strSetData refers to the
            ' caller's array, uTblPayState holds the escaped text after the call.
            For intj = 0 To UBound(strSetData(inti).strPayStateItem)
                ' Escaping is needed because the values go into raw XML text below. There, Replace
                ' inserts each value just before its closing tag on a fixed line, so a value is
                ' added to whatever the element already holds, and a line without that tag is left
                ' unchanged.
                strSetData(inti).strPayStateItem(intj) = EscapeXmlText(strSetData(inti).strPayStateItem(intj))
            Next

            '賃金の内容-月（被保険者期間算定対象期間_前日）を設定
            intSetTextCnt = intPageTextCnt
            '=======================================================================
            strPrtData(intSetTextCnt) = _
                Replace(strPrtData(intSetTextCnt), "</月>", strSetData(inti).strPayStateItem(0) & "</月>")
            '賃金の内容-日（被保険者期間算定対象期間_前日）を設定
            strPrtData(intSetTextCnt + 1) = _
                Replace(strPrtData(intSetTextCnt + 1), "</日>", strSetData(inti).strPayStateItem(1) & "</日>")
            '賃金の内容-月（被保険者期間算定対象期間_基礎日数）を設定
            strPrtData(intSetTextCnt + 4) = _
                Replace(strPrtData(intSetTextCnt + 4), "</月>", strSetData(inti).strPayStateItem(2) & "</月>")
            '賃金の内容-日（被保険者期間算定対象期間_最終日）を設定
            strPrtData(intSetTextCnt + 5) = _
                Replace(strPrtData(intSetTextCnt + 5), "</日>", strSetData(inti).strPayStateItem(3) & "</日>")
            '賃金の内容-被保険者期間算定対象期間_基礎日数を設定
            strPrtData(intSetTextCnt + 7) = _
                Replace(strPrtData(intSetTextCnt + 7), "</被保険者期間算定対象期間_基礎日数>", strSetData(inti).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>")
            '賃金の内容-月（賃金支払対象期間_前日）を設定
            strPrtData(intSetTextCnt + 9) = _
                Replace(strPrtData(intSetTextCnt + 9), "</月>", strSetData(inti).strPayStateItem(5) & "</月>")
            '賃金の内容-日（賃金支払対象期間_前日）を設定
            strPrtData(intSetTextCnt + 10) = _
                Replace(strPrtData(intSetTextCnt + 10), "</日>", strSetData(inti).strPayStateItem(6) & "</日>")
            '賃金の内容-月（賃金支払対象期間_基礎日数）を設定
            strPrtData(intSetTextCnt + 13) = _
                Replace(strPrtData(intSetTextCnt + 13), "</月>", strSetData(inti).strPayStateItem(7) & "</月>")
            '賃金の内容-日（賃金支払対象期間_基礎日数）を設定
            strPrtData(intSetTextCnt + 14) = _
                Replace(strPrtData(intSetTextCnt + 14), "</日>", strSetData(inti).strPayStateItem(8) & "</日>")
            '賃金の内容-賃金支払対象期間_基礎日数を設定
            strPrtData(intSetTextCnt + 16) = _
                Replace(strPrtData(intSetTextCnt + 16), "</賃金支払対象期間_基礎日数>", strSetData(inti).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>")
            '賃金の内容-賃金額Aを設定
            strPrtData(intSetTextCnt + 17) = _
                Replace(strPrtData(intSetTextCnt + 17), "</賃金額A>", strSetData(inti).strPayStateItem(10) & "</賃金額A>")
            '賃金の内容-賃金額Bを設定
            strPrtData(intSetTextCnt + 18) = _
                Replace(strPrtData(intSetTextCnt + 18), "</賃金額B>", strSetData(inti).strPayStateItem(11) & "</賃金額B>")
            '賃金の内容-賃金額計を設定
            strPrtData(intSetTextCnt + 19) = _
                Replace(strPrtData(intSetTextCnt + 19), "</賃金額計>", strSetData(inti).strPayStateItem(12) & "</賃金額計>")
            '賃金の内容-備考を設定
            strPrtData(intSetTextCnt + 20) = _
                Replace(strPrtData(intSetTextCnt + 20), "</備考>", strSetData(inti).strPayStateItem(13) & "</備考>")

            ' Each row owns a 24-line block. Only offsets 0, 1, 4, 5, 7, 9, 10, 13, 14, 16, 17,
            ' 18, 19 and 20 are edited, taking items 0 to 13 in that order, so item 10 (賃金額A)
            ' lands at offset 17.
            intPageTextCnt = intPageTextCnt + 24
        Next

        ' A new file number for the write-back, since the reading handle was closed.
        intFileNum = FreeFile()

        strResultFile = strWorkFileName

        ' Same GFlngFileOpen check as before reading. A nonzero result returns -1 before anything
        ' is written back, leaving the set file as it was.
        If GFlngFileOpen(strResultFile) <> 0 Then
            Call GSLogOut("× SetXML20455_2(" & strResultFile & "）有無異常")
            Exit Function
        End If

        ' Output mode truncates the work file, so every line is written back from strPrtData, not
        ' only the edited ones.
        FileOpen(intFileNum, strWorkFileName, OpenMode.Output)

        ' Writes every held line in order, each ending with the line break that PrintLine adds.
        For inti = 0 To UBound(strPrtData)
            PrintLine(intFileNum, strPrtData(inti))
        Next

        ' Closed before TransFile reads the file back.
        FileClose(intFileNum)


        'ファイル属性変換
        lngRtn = TransFile(1, strWorkFileName & vbNullChar, strSetFileName & vbNullChar)
        ' Mode 1 converts Work.txt back into the set file named by the caller, so the edits reach
        ' the copy only at this point; a nonzero result logs -57 and returns -1.
        If lngRtn <> 0 Then
            Call ErrLogMake(-57, intSinseiNum, "")
            Exit Function
        End If
        ' The work file is deleted only on success; every earlier exit leaves it in place.
        Kill(strWorkFileName)

        ' Returned only after the set file was rewritten and Work.txt deleted.
        SetPayStatusInfo = 0

    End Function

    '賃金の内容の設定情報を保存するための構造体型の配列を定義
    Private Structure T_PayStateSet
        ' 賃金の内容の情報の設定情報を保存するための構造体型の配列を定義
        Dim strPayStateItem() As String           '00:賃金の内容項目
    End Structure

End Module
