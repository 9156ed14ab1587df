' Turns one record of fixed-position cells into a filled XML application file for this form.
' SetXML20629_2 copies a template XML to a "_01" working file. It then calls SetPayStatusInfo
' twice, once per page, to write up to twelve pay-status rows into that file as plain text. Only
' after both text passes does it load the working file into a DOM, write the header and other
' single fields with XMLItemWrite, save the DOM over the same file and register it in a set
' folder. The working file path and the shared Work.txt are the state both functions pass through.
Option Strict Off
Option Explicit On

Module basSetXML20629_2
    '**********************************************************************************
    '   関数名      : SetXML20629_2
    '   機能        : 様式第20号の2 ２雇用保険被保険者６０歳到達時等賃金証明書 のXML編集
    '   返り値      : 0以外             エラー
    '**********************************************************************************
    Private Const FileID As String = "495000020629030278"

    ''' <summary>
    ''' One pay-status row: the fourteen trimmed cell values of that row, in source-cell order;
    ''' SetPayStatusInfo maps each index 0 to 13 to a fixed line offset and closing tag.
    ''' </summary>
    Private Structure T_PayStateSet
        Dim strPayStateItem() As String '賃金支払状況等情報
    End Structure

    ''' <summary>
    ''' strFileLineData supplies the record's cells by fixed index. intSinSetNum is the zero-based
    ''' set number; it is shown and registered as intSinSetNum + 1. On success the created file's
    ''' name is stored in strSinseiUnit.strTempFileName(0). Returns 0 on success and -1 on any
    ''' failure, after logging a code specific to the failed step.
    ''' </summary>
    Public Function SetXML20629_2(ByRef strFileLineData As T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As ikkatuFileSetUnit) As Short

        Dim intDimIdx As Short
        Dim intErrCnt As Short
        Dim intRet As Short
        ' Number of contiguous rows found on the current page; it starts at 0 and is reset before
        ' page 2.
        Dim intPayStateSetCnt As Short
        Dim intDimIdx2 As Short
        Dim objCurNode As MSXML2.IXMLDOMNode
        Dim strItemName As String '項目名名称
        ' Row buffer handed to SetPayStatusInfo; it is re-dimensioned to a single element before
        ' each page is scanned.
        Dim strPayStateSet() As T_PayStateSet '賃金支払状況等情報
        Dim strOutputFileName As String
        Dim strGyoumu As String
        Dim strOutputFilePath As String  '作成XMLファイルパス

        '作成用XMLオブジェクトの作成
        Dim objDom As New MSXML2.DOMDocument60
        objCurNode = Nothing
        ' Preset to failure, so every Exit Function below returns -1 unless the end is reached.
        SetXML20629_2 = -1

        '作成元のファイル名を取得
        strOutputFileName = My.Application.Info.DirectoryPath _
                         & "\XML\" & FileID & ".xml"

        ' The template is copied so that all edits go to the "_01" file and the template itself is
        ' never written by this code.
        FileCopy(strOutputFileName, My.Application.Info.DirectoryPath _
                         & "\XML\" & FileID & "_01.xml")
        strOutputFilePath = My.Application.Info.DirectoryPath _
                         & "\XML\" & FileID & "_01.xml"

        '項目の設定：賃金支払状況等１枚目
        ReDim strPayStateSet(0)

        ' Page 1 holds 12 rows of 14 cells starting at cell 44, so row n uses cells 44+14n to
        ' 57+14n (row 11 ends at 211). A row counts as present if any of its offsets 0, 5, 10 or
        ' 13 is non-blank. Scanning stops at the first absent row, so rows after a gap are
        ' ignored.
        For intDimIdx = 0 To 11
            '賃金支払状況等をチェック
            If Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 44)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 49)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 54)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 57)) <> "" Then

                ' Because rows are taken contiguously from index 0, the upper bound always equals
                ' the row index and the count minus one.
                ReDim Preserve strPayStateSet(intDimIdx)
                ' On a new element the inner array is Nothing, so this simply allocates 14 slots.
                ReDim Preserve strPayStateSet(intDimIdx).strPayStateItem(13)

                For intDimIdx2 = 0 To 13
                    strPayStateSet(intDimIdx).strPayStateItem(intDimIdx2) _
                                    = Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 44 + intDimIdx2))
                Next

                ' After each accepted row the count equals intDimIdx + 1.
                intPayStateSetCnt = intPayStateSetCnt + 1       '賃金支払状況等情報格納数

            Else
                Exit For
            End If
        Next intDimIdx

        ' Page 1 rows are written into the working file as text before the DOM is loaded, so the
        ' later load picks them up.
        intRet = SetPayStatusInfo(intPayStateSetCnt, strPayStateSet, strOutputFilePath, 1)

        If intRet <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' Page 2 starts over with a fresh one-element buffer and a zero count.
        ReDim strPayStateSet(0)

        intPayStateSetCnt = 0
        ' Page 2 rows start at cell 235: row n uses cells 235+14n to 248+14n, so row 11 ends at
        ' 402. The presence test uses the same offsets 0, 5, 10 and 13 as page 1.
        For intDimIdx = 0 To 11
            '賃金支払状況等をチェック
            If Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 235)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 240)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 245)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 248)) <> "" Then


                ReDim Preserve strPayStateSet(intDimIdx)
                ReDim Preserve strPayStateSet(intDimIdx).strPayStateItem(13)

                For intDimIdx2 = 0 To 13
                    strPayStateSet(intDimIdx).strPayStateItem(intDimIdx2) _
                                    = Trim(strFileLineData.strFileCellData(intDimIdx * 14 + 235 + intDimIdx2))
                Next

                intPayStateSetCnt = intPayStateSetCnt + 1       '賃金支払状況等情報格納数

            Else
                Exit For
            End If
        Next intDimIdx

        intRet = SetPayStatusInfo(intPayStateSetCnt, strPayStateSet, strOutputFilePath, 2)

        If intRet <> 0 Then
            Call ErrLogMake(-54, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' Loads the working file, which now holds both pages' text edits. Each XMLItemWrite below
        ' addresses its element through objCurNode, using a slash path prefixed by strGyoumu.
        intRet = XMLLoad(strOutputFilePath, "DataRoot", objDom, objCurNode)     'ファイル取込み
        If intRet <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '出力業務の指定。各及び内容にて異なる
        strGyoumu = "A-250073-102_1/"
        '項目の設定


        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(3), strGyoumu & "被保険者番号/被保険者番号4桁", objCurNode)  '必須項目　被保険者番号4桁
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(4), strGyoumu & "被保険者番号/被保険者番号6桁", objCurNode)  '必須項目　被保険者番号6桁
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(5), strGyoumu & "被保険者番号/被保険者番号CD", objCurNode)  '必須項目　被保険者番号CD
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(6), strGyoumu & "事業所番号/事業所番号4桁", objCurNode)  '必須項目　事業所番号4桁
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(7), strGyoumu & "事業所番号/事業所番号6桁", objCurNode)  '必須項目　事業所番号6桁
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(8), strGyoumu & "事業所番号/事業所番号CD", objCurNode)  '必須項目　事業所番号CD
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(9), strGyoumu & "フリガナ", objCurNode)  '必須項目　フリガナ
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(10), strGyoumu & "六十歳に達した者の氏名", objCurNode)  '必須項目　六十歳に達した者の氏名
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(11), strGyoumu & "事業所/名称", objCurNode)  '必須項目　事業所の名称
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(12), strGyoumu & "事業所/所在地", objCurNode)  '必須項目　事業所の所在地
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(13), strGyoumu & "事業所/電話番号/市外局番", objCurNode)  '必須項目　事業所_電話市外局番
            intErrCnt = intErrCnt + intRet
        End If


        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(14), strGyoumu & "事業所/電話番号/市内局番", objCurNode)  '必須項目　事業所_電話市内局番
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(15), strGyoumu & "事業所/電話番号/加入者番号", objCurNode)  '必須項目　事業所_電話加入者番号
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(16), strGyoumu & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objCurNode)  '必須項目　住所延べ郵便番号配達局番号
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(17), strGyoumu & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objCurNode)  '必須項目　住所延べ郵便番号町域番号
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(18), strGyoumu & "六十歳に達した者の住所又は居所/住所", objCurNode)  '必須項目　住所延べ住所
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(19), strGyoumu & "六十歳に達した者の住所又は居所/電話番号/市外局番", objCurNode)  '必須項目　住所延べ電話市外局番
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(20), strGyoumu & "六十歳に達した者の住所又は居所/電話番号/市内局番", objCurNode)  '必須項目　住所延べ電話市内局番
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(21), strGyoumu & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objCurNode)  '必須項目　住所延べ電話加入者番号
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            ' Dates are split into era, year, month and day cells (22 to 25 here, 26 to 29 for the
            ' birth date), each written to its own element.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(22), strGyoumu & "六十歳に達した日等の年月日/年号", objCurNode)  '必須項目　1日等の年月日年号
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(23), strGyoumu & "六十歳に達した日等の年月日/年", objCurNode)  '必須項目　1日等の年月日年
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(24), strGyoumu & "六十歳に達した日等の年月日/月", objCurNode)  '必須項目　1日等の年月日月
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(25), strGyoumu & "六十歳に達した日等の年月日/日", objCurNode)  '必須項目　1日等の年月日日
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(26), strGyoumu & "六十歳に達した者の生年月日/年号", objCurNode)  '必須項目　者の生年月日年号
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(27), strGyoumu & "六十歳に達した者の生年月日/年", objCurNode)  '必須項目　者の生年月日年
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(28), strGyoumu & "六十歳に達した者の生年月日/月", objCurNode)  '必須項目　者の生年月日月
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(29), strGyoumu & "六十歳に達した者の生年月日/日", objCurNode)  '必須項目　者の生年月日日
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(30), strGyoumu & "事業主/住所", objCurNode)  '必須項目　事業主住所
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(31), strGyoumu & "事業主/氏名", objCurNode)  '必須項目　事業主氏名
            intErrCnt = intErrCnt + intRet
        End If

        '六十歳に達した日等の翌日
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(32), strGyoumu & "六十歳に達した日等の翌日/月", objCurNode)  '必須項目　六十歳に達した日等の翌日月
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(33), strGyoumu & "六十歳に達した日等の翌日/日", objCurNode)  '必須項目　六十歳に達した日等の翌日日
            intErrCnt = intErrCnt + intRet
        End If
        '賃金支払状況等１
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ' Cells 34 to 43 form one more pay-status row that is written through the DOM. It is
            ' separate from the twelve text-substituted rows that begin at cell 44.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(34), strGyoumu & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(35), strGyoumu & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(36), strGyoumu & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(37), strGyoumu & "賃金支払状況等1/賃金支払対象期間_前日/月", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(38), strGyoumu & "賃金支払状況等1/賃金支払対象期間_前日/日", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(39), strGyoumu & "賃金支払状況等1/賃金支払対象期間_基礎日数", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(40), strGyoumu & "賃金支払状況等1/賃金額A", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(41), strGyoumu & "賃金支払状況等1/賃金額B", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(42), strGyoumu & "賃金支払状況等1/賃金額計", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(43), strGyoumu & "賃金支払状況等1/備考", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        ' Cell 212 directly follows the last page-1 row, which ends at cell 211.
        If Trim(strFileLineData.strFileCellData(212)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(212), strGyoumu & "賃金に関する特記事項", objCurNode)  '必須項目　賃金に関する特記事項
            intErrCnt = intErrCnt + intRet
        End If

        '社会保険労務士記載欄
        If Trim(strFileLineData.strFileCellData(213)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(213), strGyoumu & "社会保険労務士記載欄/作成年月日/年号", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(214)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(214), strGyoumu & "社会保険労務士記載欄/作成年月日/年", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(215)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(215), strGyoumu & "社会保険労務士記載欄/作成年月日/月", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(216)) <> "" Then

            intRet = XMLItemWrite(strFileLineData.strFileCellData(216), strGyoumu & "社会保険労務士記載欄/作成年月日/日", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(217)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(217), strGyoumu & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If
        If Trim(strFileLineData.strFileCellData(218)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(218), strGyoumu & "社会保険労務士記載欄/氏名", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(219)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(219), strGyoumu & "社会保険労務士記載欄/電話番号/市外局番", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If
        If Trim(strFileLineData.strFileCellData(220)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(220), strGyoumu & "社会保険労務士記載欄/電話番号/市内局番", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If

        If Trim(strFileLineData.strFileCellData(221)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(221), strGyoumu & "社会保険労務士記載欄/電話番号/加入者番号", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If
        If Trim(strFileLineData.strFileCellData(222)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(222), strGyoumu & "社会保険労務士記載欄/付記欄", objCurNode)
            intErrCnt = intErrCnt + intRet
        End If


        'エラーカウントを調べる
        If intErrCnt <> 0 Then
            Call ErrLogMake(-55, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '項目の設定
        '２枚目

        '出力業務の指定。各及び内容にて異なる
        strGyoumu = "A-250073-102_2/続紙/"
        '項目の設定
        If Trim(strFileLineData.strFileCellData(403)) <> "" Then
            ' Cell 403 directly follows the last page-2 row, which ends at cell 402.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(403), strGyoumu & "賃金に関する特記事項", objCurNode) '必須項目　賃金に関する特記事項
            intErrCnt = intErrCnt + intRet
        End If

        'エラーカウントを調べる
        If intErrCnt <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '出力業務の指定。各及び内容にて異なる
        strGyoumu = "A-250073-102_2/"
        '項目の設定
        If Trim(strFileLineData.strFileCellData(404)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(404), strGyoumu & "check_flg", objCurNode) '必須項目　no135
            intErrCnt = intErrCnt + intRet
        End If
        If Trim(strFileLineData.strFileCellData(405)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(405), strGyoumu & "check_flg2", objCurNode) '必須項目　no135
            intErrCnt = intErrCnt + intRet
        End If

        'エラーカウントを調べる
        If intErrCnt <> 0 Then
            Call ErrLogMake(-56, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        'XMLファイル保存
        intRet = XMLSave(strOutputFilePath, objDom)
        If intRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' Only the file name, not the full path, is used to name the item in the set folder and
        ' stored for the caller.
        strItemName = GetFileName(strOutputFilePath)        '項目用のセットフォルダを指定
        ' The set number passed here is one-based, matching the log line below.
        intRet = AppointSetFolder(strOutputFilePath, intSinSetNum + 1, strItemName)
        If intRet <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            '作成用XMLオブジェクトの開放
            objCurNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        strSinseiUnit.strTempFileName(0) = strItemName 'フォルダ名には作成したXMLファイル名だけを指定します

        Call GSLogOut(CStr((intSinSetNum + 1)) & " セット目 " & "申請書ファイル作成 完了!")

        '作成用XMLオブジェクトの開放
        objCurNode = Nothing
        objDom = Nothing

        ' The only point where success is returned; every earlier exit leaves -1.
        SetXML20629_2 = 0
        Exit Function
    End Function

    ''' <summary>
    ''' Fills one page's pay-status rows by editing the XML file as lines of text rather than
    ''' through a DOM. It converts the file to Work.txt with TransFile, reads every line, inserts
    ''' each row's values before fixed closing tags at fixed line offsets, and writes the lines
    ''' back. It then converts the result back over strSetFileName and deletes Work.txt. Returns 0
    ''' on success or when intSetNum is 0, and -1 otherwise.
    ''' </summary>
    Private Function SetPayStatusInfo(ByVal intSetNum As Short, _
                                      ByRef strSetData() As T_PayStateSet, _
                                      ByRef strSetFileName As String, _
                                      ByVal intPageNum As Short) As Short

        Dim strIFData() As String             'IFファイル格納用
        Dim intFileNum As Short               'ファイル番号
        Dim strFLGName As String              '対象のファイル名
        Dim intRet As Integer               '戻り値

        Dim intLoopCnt As Short               'ループカウンタ

        Dim intSerIFrow As Short      '検索用行数
        Dim intItemIdx As Short       '項目ループカウンタ


        SetPayStatusInfo = -1

        ' With no rows the file is left exactly as it is and the call counts as success.
        If intSetNum = 0 Then
            Call GSLogOut(CStr(intPageNum) & "頁目:雇用保険被保険者六十歳到達時等賃金証明書" & " 賃金支払状況等2情報" & " なし。")
            SetPayStatusInfo = 0
            Exit Function
        End If

        ' A zero result means the file does not exist, which is logged with the path and fails the
        ' call.
        If PathFileExists(strSetFileName) = 0 Then
            Call ErrLogMake(-38, intSinseiNum, strSetFileName)
            Exit Function
        End If

        Dim strWorkFilePath As String  'テンポラリワークファイルパス
        ' Fixed work file in the application directory, reused by both page calls in turn.
        strWorkFilePath = My.Application.Info.DirectoryPath & "\Work.txt"

        ' Mode 0 converts the target into the work file; mode 1 at the end converts it back. Both
        ' paths are null-terminated.
        intRet = TransFile(0, strSetFileName & vbNullChar, strWorkFilePath & vbNullChar)
        If intRet <> 0 Then
            Call ErrLogMake(-57, intSinseiNum, "")
            Exit Function
        End If

        'ファイルオープン
        intFileNum = FreeFile()
        strFLGName = strWorkFilePath
        ' A nonzero result from this check aborts before the file is opened, leaving the work file
        ' in place.
        intRet = GFlngFileOpen(strFLGName)
        If intRet <> 0 Then
            Call GSLogOut("× SetXML20456_2" & "(" & strFLGName & "）有無異常")
            Exit Function
        End If

        FileOpen(intFileNum, strWorkFilePath, OpenMode.Input)

        intLoopCnt = 0
        ' Reads every line into strIFData, growing the array one line at a time, so the index
        ' equals the zero-based line number used below.
        Do Until EOF(intFileNum)
            ReDim Preserve strIFData(intLoopCnt)
            strIFData(intLoopCnt) = LineInput(intFileNum)
            intLoopCnt = intLoopCnt + 1
        Loop

        FileClose(intFileNum)

        ' Zero-based line where the first row's first element sits: 81 for page 1, 399 for page 2.
        If intPageNum = 1 Then
            intSerIFrow = 81
        ElseIf intPageNum = 2 Then
            intSerIFrow = 399
        End If

        ' Each row occupies a 24-line block starting at the base line plus 24k. For example, page
        ' 1 row 2 starts at 81 + 48 = 129, and its 賃金額A line is 129 + 17 = 146.
        For intLoopCnt = 0 To intSetNum - 1

            For intItemIdx = 0 To 13
                ' Values go straight into markup text, so they are escaped first. The caller's row
                ' data is overwritten with the escaped form.
                strSetData(intLoopCnt).strPayStateItem(intItemIdx) = EscapeXmlText(strSetData(intLoopCnt).strPayStateItem(intItemIdx))
            Next intItemIdx

            ' Each value is inserted just before its closing tag on a specific line. Items 0/1 go
            ' to offsets +0/+1, 2/3 to +4/+5, 4 to +7, 5/6 to +9/+10, 7/8 to +13/+14, 9 to +16 and
            ' 10 to 13 to +17 to +20. If the tag is not on that line, the value is dropped without
            ' error.
            strIFData(intSerIFrow) = Replace(strIFData(intSerIFrow), "</月>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(0) & "</月>")
            strIFData(intSerIFrow + 1) = Replace(strIFData(intSerIFrow + 1), "</日>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(1) & "</日>")

            strIFData(intSerIFrow + 4) = Replace(strIFData(intSerIFrow + 4), "</月>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(2) & "</月>")
            strIFData(intSerIFrow + 5) = Replace(strIFData(intSerIFrow + 5), "</日>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(3) & "</日>")

            strIFData(intSerIFrow + 7) = Replace(strIFData(intSerIFrow + 7), "</被保険者期間算定対象期間_基礎日数>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>")

            strIFData(intSerIFrow + 9) = Replace(strIFData(intSerIFrow + 9), "</月>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(5) & "</月>")
            strIFData(intSerIFrow + 10) = Replace(strIFData(intSerIFrow + 10), "</日>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(6) & "</日>")

            strIFData(intSerIFrow + 13) = Replace(strIFData(intSerIFrow + 13), "</月>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(7) & "</月>")
            strIFData(intSerIFrow + 14) = Replace(strIFData(intSerIFrow + 14), "</日>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(8) & "</日>")

            strIFData(intSerIFrow + 16) = Replace(strIFData(intSerIFrow + 16), "</賃金支払対象期間_基礎日数>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>")

            strIFData(intSerIFrow + 17) = Replace(strIFData(intSerIFrow + 17), "</賃金額A>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(10) & "</賃金額A>")

            strIFData(intSerIFrow + 18) = Replace(strIFData(intSerIFrow + 18), "</賃金額B>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(11) & "</賃金額B>")

            strIFData(intSerIFrow + 19) = Replace(strIFData(intSerIFrow + 19), "</賃金額計>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(12) & "</賃金額計>")

            strIFData(intSerIFrow + 20) = Replace(strIFData(intSerIFrow + 20), "</備考>", _
                                                                    strSetData(intLoopCnt).strPayStateItem(13) & "</備考>")

            ' Moves to the next row's 24-line block.
            intSerIFrow = intSerIFrow + 24
        Next intLoopCnt

        'ファイルオープン
        intFileNum = FreeFile()
        strFLGName = strWorkFilePath
        intRet = GFlngFileOpen(strFLGName)
        If intRet <> 0 Then
            Call GSLogOut("× SetXML20456_2" & "(" & strFLGName & "）有無異常")
            Exit Function
        End If

        ' Output mode truncates the work file, so the file ends up as exactly the edited lines,
        ' each written with PrintLine.
        FileOpen(intFileNum, strWorkFilePath, OpenMode.Output)

        For intLoopCnt = 0 To UBound(strIFData)
            PrintLine(intFileNum, strIFData(intLoopCnt))
        Next intLoopCnt

        FileClose(intFileNum)

        ' Converts the edited work file back over the caller's file, which is what lets the later
        ' XMLLoad see these rows.
        intRet = TransFile(1, strWorkFilePath & vbNullChar, strSetFileName & vbNullChar)
        If intRet <> 0 Then
            Call ErrLogMake(-57, intSinseiNum, "")
            Exit Function
        End If
        'ファイルオープンチェック
        strFLGName = strWorkFilePath
        ' A nonzero result stops before deletion, leaving Work.txt on disk and returning -1.
        intRet = GFlngFopenCk(strFLGName)
        If intRet <> 0 Then
            Call GSLogOut("× SetXML20456_2" & "(" & strFLGName & "）有無異常")
            Exit Function
        End If
        'テンポラリワークファイル削除
        Kill(strWorkFilePath)

        SetPayStatusInfo = 0

    End Function

End Module
