''' <summary>
''' Builds one XML application file from a single row of input cells and places it in a set folder.
''' It copies a template file, then fills two repeating twelve-row wage tables by editing the file
''' as plain text through SetPayStatusInfo. After that it loads the edited file into an MSXML DOM,
''' writes the remaining single-value fields at slash-separated paths under two page roots, and
''' saves it. The text edits must come before the DOM load, because XMLSave rewrites the whole file
''' from the DOM. The return value is 0 on success and -1 after any logged failure.
''' </summary>
Module basSetXML20332_2

    ''' <summary>
    ''' One wage-table row: strPayStateItem holds 14 trimmed, XML-escaped cell values, indexed 0 to
    ''' 13 in the same order as the source cells.
    ''' </summary>
    Private Structure T_PayStateSet
        Dim strPayStateItem() As String
    End Structure

    ''' <summary>
    ''' strFileLineData supplies the cells by fixed index. intSinSetNum is zero-based, so the set
    ''' folder and the log message use intSinSetNum + 1. The created file name is stored in
    ''' strSinseiUnit.strTempFileName(0).
    ''' </summary>
    Function SetXML20332_2( _
    ByRef strFileLineData As basIkkatuRun.T_FileData, _
    ByVal intSinSetNum As Short, _
    ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        Dim intI As Short
        Dim intResult As Short
        Dim lngRtn As Integer
        Dim objDom As MSXML2.DOMDocument60
        Dim objNode As MSXML2.IXMLDOMNode
        Dim intCount As Short

        ' The index is the row number. Only elements 0 to intCount-1 get filled, because each
        ' counting loop stops at the first empty row.
        Dim strPayStateSet() As T_PayStateSet

        Dim intData As Short
        Dim strInputPath As String
        Dim strInputFileName As String
        Dim strSetPath As String
        Dim strSetFileName As String
        Dim strSetBuff As String

        Dim strTopFolder As String


        objDom = New MSXML2.DOMDocument60
        objNode = Nothing

        ' Every GoTo GoToExit_Err leaves this -1 in place. Only the end of the success path
        ' overwrites it with 0.
        SetXML20332_2 = -1

        strInputPath = My.Application.Info.DirectoryPath + "\XML\"
        strInputFileName = "495000020332029850.xml"

        ' The template is copied to a fixed _01 name in the same folder. FileCopy overwrites an
        ' existing copy, so each call starts from an unfilled template. The following steps all
        ' work on this copy.
        FileCopy(strInputPath + strInputFileName, strInputPath + "495000020332029850_01.xml")
        strSetPath = My.Application.Info.DirectoryPath + "\XML\"
        strSetFileName = strSetPath + "495000020332029850_01.xml"


        ' Resets the array to one element whose item array is Nothing. When intCount stays 0,
        ' SetPayStatusInfo returns before reading it.
        ReDim strPayStateSet(0)
        '賃金支払い状況等1のカウント
        intCount = 0
        ' Table 1 has 12 rows of 14 cells starting at cell 44. Row i uses cells i*14+44 to
        ' i*14+57, so row 11 ends at cell 211, just before the single fields at 212.
        For intI = 0 To 11

            ' A row counts as present if any of its offsets 0, 5, 10 or 13 is non-blank. For
            ' example, row 3 checks cells 86, 91, 96 and 99.
            If Trim(strFileLineData.strFileCellData(intI * 14 + 44)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intI * 14 + 49)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intI * 14 + 54)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intI * 14 + 57)) <> "" Then

                ' The loop exits at the first empty row, so intI equals intCount here and the
                ' array grows by exactly one contiguous element.
                ReDim Preserve strPayStateSet(intI)
                ReDim Preserve strPayStateSet(intI).strPayStateItem(13)

                For intData = 0 To 13
                    ' Values are escaped because SetPayStatusInfo splices them into raw file text
                    ' rather than going through the DOM.
                    strPayStateSet(intI).strPayStateItem(intData) = EscapeXmlText(Trim(strFileLineData.strFileCellData(intI * 14 + 44 + intData)))
                Next intData
                intCount = intCount + 1
            Else
                ' Rows after the first empty one are ignored even if filled. For example, if rows
                ' 0 and 1 are filled, row 2 is empty and row 3 is filled, intCount is 2.
                Exit For
            End If
        Next intI


        '賃金支払状況の個別XMLデータ作成
        intResult = SetPayStatusInfo(intCount, strPayStateSet, strSetFileName, 1)
        If intResult <> 0 Then
            basErrLogMake.ErrLogMake(-54, basIkkatuRun.intSinseiNum, "")
            GoTo GoToExit_Err
        End If


        '賃金支払い状況等2のカウント
        ReDim strPayStateSet(0)
        ' Table 2 uses the same 14-cell layout starting at cell 235. Row 11 ends at cell 402, just
        ' before cell 403.
        intCount = 0
        For intI = 0 To 11

            If Trim(strFileLineData.strFileCellData(intI * 14 + 235)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intI * 14 + 240)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intI * 14 + 245)) <> "" _
                Or Trim(strFileLineData.strFileCellData(intI * 14 + 248)) <> "" Then

                ReDim Preserve strPayStateSet(intI)
                ReDim Preserve strPayStateSet(intI).strPayStateItem(13)

                For intData = 0 To 13
                    strPayStateSet(intI).strPayStateItem(intData) = EscapeXmlText(Trim(strFileLineData.strFileCellData(intI * 14 + 235 + intData)))
                Next intData

                intCount = intCount + 1
            Else
                Exit For
            End If
        Next intI

        '賃金支払状況の個別XMLデータ作成
        intResult = SetPayStatusInfo(intCount, strPayStateSet, strSetFileName, 2)
        If intResult <> 0 Then
            basErrLogMake.ErrLogMake(-54, basIkkatuRun.intSinseiNum, "")
            GoTo GoToExit_Err
        End If

        'XML個別ファイルOpen 
        lngRtn = basXMLAccess.XMLLoad(strSetFileName, "DataRoot", objDom, objNode)
        If lngRtn <> 0 Then
            basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            GoTo GoToExit_Err
        Else

            '属性情報の追加

            'プロパティノードの作成
            strTopFolder = "A-250073-102_1/"

            ' intData is reused here as an error accumulator: each XMLItemWrite return code is
            ' added to it, and the sum is checked once per group.
            intData = 0

            ' Blank cells are skipped, so the template content at that path is left unchanged. The
            ' value written is the untrimmed cell and is not passed through EscapeXmlText, unlike
            ' the table values.
            If Trim(strFileLineData.strFileCellData(3)) <> "" Then
                '被保険者番号/被保険者番号4桁
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), strTopFolder + "被保険者番号/被保険者番号4桁", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(4)) <> "" Then
                '被保険者番号/被保険者番号6桁
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), strTopFolder + "被保険者番号/被保険者番号6桁", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(5)) <> "" Then
                '被保険者番号/被保険者番号CD
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), strTopFolder + "被保険者番号/被保険者番号CD", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(6)) <> "" Then
                '事業所番号/事業所番号4桁
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), strTopFolder + "事業所番号/事業所番号4桁", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(7)) <> "" Then
                '事業所番号/事業所番号6桁
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), strTopFolder + "事業所番号/事業所番号6桁", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(8)) <> "" Then
                '事業所番号/事業所番号CD
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), strTopFolder + "事業所番号/事業所番号CD", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(9)) <> "" Then
                'フリガナ
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), strTopFolder + "フリガナ", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(10)) <> "" Then
                '六十歳に達した者の氏名
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), strTopFolder + "六十歳に達した者の氏名", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(11)) <> "" Then
                '事業所/名称
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), strTopFolder + "事業所/名称", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(12)) <> "" Then
                '事業所/所在地
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), strTopFolder + "事業所/所在地", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(13)) <> "" Then
                '事業所/電話番号/市外局番
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), strTopFolder + "事業所/電話番号/市外局番", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(14)) <> "" Then
                '事業所/電話番号/市内局番
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), strTopFolder + "事業所/電話番号/市内局番", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(15)) <> "" Then
                '事業所/電話番号/加入者番号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), strTopFolder + "事業所/電話番号/加入者番号", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(16)) <> "" Then
                '六十歳に達した者の住所又は居所/郵便番号/配達局番号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), strTopFolder + "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(17)) <> "" Then
                '六十歳に達した者の住所又は居所/郵便番号/町域番号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), strTopFolder + "六十歳に達した者の住所又は居所/郵便番号/町域番号", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(18)) <> "" Then
                '六十歳に達した者の住所又は居所/住所
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), strTopFolder + "六十歳に達した者の住所又は居所/住所", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(19)) <> "" Then
                '六十歳に達した者の住所又は居所/電話番号/市外局番
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), strTopFolder + "六十歳に達した者の住所又は居所/電話番号/市外局番", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(20)) <> "" Then
                '六十歳に達した者の住所又は居所/電話番号/市内局番
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), strTopFolder + "六十歳に達した者の住所又は居所/電話番号/市内局番", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(21)) <> "" Then
                '六十歳に達した者の住所又は居所/電話番号/加入者番号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), strTopFolder + "六十歳に達した者の住所又は居所/電話番号/加入者番号", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(22)) <> "" Then
                '六十歳に達した日等の年月日/年号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), strTopFolder + "六十歳に達した日等の年月日/年号", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(23)) <> "" Then
                '六十歳に達した日等の年月日/年
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), strTopFolder + "六十歳に達した日等の年月日/年", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(24)) <> "" Then
                '六十歳に達した日等の年月日/月
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), strTopFolder + "六十歳に達した日等の年月日/月", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(25)) <> "" Then
                '六十歳に達した日等の年月日/日
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), strTopFolder + "六十歳に達した日等の年月日/日", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(26)) <> "" Then
                '六十歳に達した者の生年月日/年号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), strTopFolder + "六十歳に達した者の生年月日/年号", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(27)) <> "" Then
                '六十歳に達した者の生年月日/年
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), strTopFolder + "六十歳に達した者の生年月日/年", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(28)) <> "" Then
                '六十歳に達した者の生年月日/月
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), strTopFolder + "六十歳に達した者の生年月日/月", objNode)
                intData = intData + lngRtn
            End If


            If Trim(strFileLineData.strFileCellData(29)) <> "" Then
                '六十歳に達した者の生年月日/日
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), strTopFolder + "六十歳に達した者の生年月日/日", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(30)) <> "" Then
                '事業主/住所
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), strTopFolder + "事業主/住所", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(31)) <> "" Then
                '事業主/氏名
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), strTopFolder + "事業主/氏名", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(32)) <> "" Then
                '六十歳に達した日等の翌日/月
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), strTopFolder + "六十歳に達した日等の翌日/月", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(33)) <> "" Then
                '六十歳に達した日等の翌日/日
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), strTopFolder + "六十歳に達した日等の翌日/日", objNode)
                intData = intData + lngRtn
            End If


            '賃金支払状況等1
            If Trim(strFileLineData.strFileCellData(34)) <> "" Then '賃金支払状況等1/被保険者期間算定対象期間_前日/月
                ' Cells 34 to 43 fill a single set of 賃金支払状況等1 fields directly under the page
                ' root, separate from the twelve rows written by SetPayStatusInfo.
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), strTopFolder + "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(35)) <> "" Then '賃金支払状況等1/被保険者期間算定対象期間_前日/日
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), strTopFolder + "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(36)) <> "" Then '賃金支払状況等1/被保険者期間算定対象期間_基礎日数
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), strTopFolder + "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(37)) <> "" Then '賃金支払状況等1/賃金支払対象期間_前日/月
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), strTopFolder + "賃金支払状況等1/賃金支払対象期間_前日/月", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(38)) <> "" Then '賃金支払状況等1/賃金支払対象期間_前日/日
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), strTopFolder + "賃金支払状況等1/賃金支払対象期間_前日/日", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(39)) <> "" Then '賃金支払状況等1/賃金支払対象期間_基礎日数
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), strTopFolder + "賃金支払状況等1/賃金支払対象期間_基礎日数", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(40)) <> "" Then '賃金支払状況等1/賃金額A
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), strTopFolder + "賃金支払状況等1/賃金額A", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(41)) <> "" Then '賃金支払状況等1/賃金額B
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), strTopFolder + "賃金支払状況等1/賃金額B", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(42)) <> "" Then '賃金支払状況等1/賃金額計
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), strTopFolder + "賃金支払状況等1/賃金額計", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(43)) <> "" Then '賃金支払状況等1/備考
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), strTopFolder + "賃金支払状況等1/備考", objNode)
                intData = intData + lngRtn
            End If

            ' Cells 212 to 222 sit between the end of table 1 (211) and the start of table 2
            ' (235).
            If Trim(strFileLineData.strFileCellData(212)) <> "" Then '賃金に関する特記事項
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(212), strTopFolder + "賃金に関する特記事項", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(213)) <> "" Then '社会保険労務士記載欄/作成年月日/年号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(213), strTopFolder + "社会保険労務士記載欄/作成年月日/年号", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(214)) <> "" Then '社会保険労務士記載欄/作成年月日/年
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(214), strTopFolder + "社会保険労務士記載欄/作成年月日/年", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(215)) <> "" Then '社会保険労務士記載欄/作成年月日/月
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(215), strTopFolder + "社会保険労務士記載欄/作成年月日/月", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(216)) <> "" Then '社会保険労務士記載欄/作成年月日/日
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(216), strTopFolder + "社会保険労務士記載欄/作成年月日/日", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(217)) <> "" Then '社会保険労務士記載欄/提出代行者_事務代理者の表示
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(217), strTopFolder + "社会保険労務士記載欄/提出代行者_事務代理者の表示", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(218)) <> "" Then '社会保険労務士記載欄/氏名
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(218), strTopFolder + "社会保険労務士記載欄/氏名", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(219)) <> "" Then '社会保険労務士記載欄/電話番号/市外局番
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(219), strTopFolder + "社会保険労務士記載欄/電話番号/市外局番", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(220)) <> "" Then '社会保険労務士記載欄/電話番号/市内局番
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(220), strTopFolder + "社会保険労務士記載欄/電話番号/市内局番", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(221)) <> "" Then '社会保険労務士記載欄/電話番号/加入者番号
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(221), strTopFolder + "社会保険労務士記載欄/電話番号/加入者番号", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(222)) <> "" Then '社会保険労務士記載欄/付記欄
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(222), strTopFolder + "社会保険労務士記載欄/付記欄", objNode)
                intData = intData + lngRtn
            End If


            ' A nonzero sum means at least one page-one write returned nonzero. The whole build
            ' stops with code -55 before anything is saved.
            If intData <> 0 Then
                basErrLogMake.ErrLogMake(-55, basIkkatuRun.intSinseiNum, "")
                GoTo GoToExit_Err
            End If

            '2ページ目
            '続紙
            strTopFolder = "A-250073-102_2/続紙/"

            intData = 0

            If Trim(strFileLineData.strFileCellData(403)) <> "" Then '続紙/賃金に関する特記事項
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(403), strTopFolder + "賃金に関する特記事項", objNode)
                intData = intData + lngRtn
            End If

            If intData <> 0 Then
                basErrLogMake.ErrLogMake(-56, basIkkatuRun.intSinseiNum, "")
                GoTo GoToExit_Err
            End If

            strTopFolder = "A-250073-102_2/"
            intData = 0

            If Trim(strFileLineData.strFileCellData(404)) <> "" Then '/check_flg
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(404), strTopFolder + "check_flg", objNode)
                intData = intData + lngRtn
            End If

            If Trim(strFileLineData.strFileCellData(405)) <> "" Then '/check_flg2
                lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(405), strTopFolder + "check_flg2", objNode)
                intData = intData + lngRtn
            End If

            If intData <> 0 Then
                basErrLogMake.ErrLogMake(-56, basIkkatuRun.intSinseiNum, "")
                GoTo GoToExit_Err
            End If


            'XMLセーブ
            lngRtn = basXMLAccess.XMLSave(strSetFileName, objDom)
            If lngRtn <> 0 Then
                basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                GoTo GoToExit_Err
            End If

            'セット作成用作業フォルダに移動
            strSetBuff = basIkkatuRun.GetFileName(strSetFileName)

            ' Passes the one-based set number. On success, the base name from GetFileName is
            ' recorded in strSinseiUnit so the caller can find the file in the set.
            lngRtn = basIkkatuRun.AppointSetFolder(strSetFileName, intSinSetNum + 1, strSetBuff)
            If lngRtn <> 0 Then
                basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                GoTo GoToExit_Err
            Else
                '作成したファイル名を控える
                strSinseiUnit.strTempFileName(0) = strSetBuff

                basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
            End If

            '戻り値を正常終了にする
            objDom = Nothing
            objNode = Nothing

            SetXML20332_2 = 0
            Exit Function

        End If

' Reached only from failed steps. The return value is still the -1 set at the start.
GoToExit_Err:
        objDom = Nothing
        objNode = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Writes intSetNum wage rows into strSetFileName by text substitution. It converts the XML
    ''' file to a work file, reads every line into memory, and inserts each row's 14 values before
    ''' fixed closing tags at computed line indices. It then writes the lines back, converts them
    ''' into strSetFileName and deletes the work file. It returns 0 on success or when there are no
    ''' rows, and -1 otherwise.
    ''' </summary>
    Private Function SetPayStatusInfo( _
    ByVal intSetNum As Short, _
    ByRef strSetData() As T_PayStateSet, _
    ByRef strSetFileName As String, _
    ByVal intPageNum As Short) As Short


        Dim strOrgFileName As String
        Dim strTempFile As String
        Dim intData As Short
        Dim strTestFileName As String
        Dim strWork() As String = Nothing
        Dim lngRtn As Integer
        Dim intOrgFile As Short
        Dim intFileLen As Short
        Dim intI As Short
        Dim intPosition As Short

        SetPayStatusInfo = -1

        ' An empty table is not an error: the file is left untouched and the function returns 0.
        If intSetNum = 0 Then
            basIkkatu.GSLogOut(CStr(intPageNum) & "頁目:雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報 なし。")
            GoTo GoToExit_Norm
        End If

        '個別ファイル存在確認
        strTestFileName = strSetFileName
        ' A return of 0 means the file is missing, which is logged with code -38 and the path.
        lngRtn = basIkkatuRun.PathFileExists(strTestFileName)        '有り無しチェック
        If lngRtn = 0 Then
            basErrLogMake.ErrLogMake(-38, basIkkatuRun.intSinseiNum, strSetFileName)
            GoTo GoToExit_Err
        End If

        ' The work file has a fixed name in the application folder. Error exits before the Kill
        ' below leave it in place.
        strOrgFileName = My.Application.Info.DirectoryPath + "\" + "Work.txt"


        'XMLのSHIFT-JISに変換
        lngRtn = basIkkatuRun.TransFile(0, strSetFileName + Chr(0), strOrgFileName + Chr(0))
        If lngRtn <> 0 Then
            basErrLogMake.ErrLogMake(-57, basIkkatuRun.intSinseiNum, "")
            GoTo GoToExit_Err
        End If

        ' The file number is taken before the existence check. If the check fails, nothing has
        ' been opened with it yet.
        intOrgFile = FreeFile()

        strTestFileName = strOrgFileName
        lngRtn = basIkkatu.GFlngFileOpen(strTestFileName)        '有り無しチェック
        If lngRtn <> 0 Then
            basIkkatu.GSLogOut("× SetXML20332_2(" & strTestFileName & "）有無異常")
            GoTo GoToExit_Err
        End If

        FileOpen(intOrgFile, strOrgFileName, OpenMode.Input)

        intFileLen = 0
        ' strWork grows by one element per line read, so index n is line n of the work file,
        ' counting from 0.
        Do While Not EOF(intOrgFile)    '入力終了チェック
            ReDim Preserve strWork(intFileLen)   '前処理行数確保
            strWork(intFileLen) = LineInput(intOrgFile) '前処理行編集
            intFileLen = intFileLen + 1
        Loop

        '最後にクローズ
        FileClose(intOrgFile)

        ' Start line index of row 0 in the work file: 81 for page 1 and 399 for page 2. Only 1 and
        ' 2 are passed by SetXML20332_2.
        If intPageNum = 1 Then
            intPosition = 81
        ElseIf intPageNum = 2 Then
            intPosition = 399
        End If

        For intI = 0 To intSetNum - 1

            ' Replace puts the value just before the closing tag on that line, which makes it the
            ' element's text. Tags such as </月> and </日> recur in several elements, so the line
            ' index alone decides which element receives the value.
            strWork(intPosition) = _
            Replace(strWork(intPosition), "</月>", strSetData(intI).strPayStateItem(0) & "</月>")
            strWork(intPosition + 1) = _
            Replace(strWork(intPosition + 1), "</日>", strSetData(intI).strPayStateItem(1) & "</日>")
            strWork(intPosition + 4) = _
            Replace(strWork(intPosition + 4), "</月>", strSetData(intI).strPayStateItem(2) & "</月>")
            strWork(intPosition + 5) = _
            Replace(strWork(intPosition + 5), "</日>", strSetData(intI).strPayStateItem(3) & "</日>")
            strWork(intPosition + 7) = _
            Replace(strWork(intPosition + 7), "</被保険者期間算定対象期間_基礎日数>", strSetData(intI).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>")
            strWork(intPosition + 9) = _
            Replace(strWork(intPosition + 9), "</月>", strSetData(intI).strPayStateItem(5) & "</月>")
            strWork(intPosition + 10) = _
            Replace(strWork(intPosition + 10), "</日>", strSetData(intI).strPayStateItem(6) & "</日>")
            strWork(intPosition + 13) = _
            Replace(strWork(intPosition + 13), "</月>", strSetData(intI).strPayStateItem(7) & "</月>")
            strWork(intPosition + 14) = _
            Replace(strWork(intPosition + 14), "</日>", strSetData(intI).strPayStateItem(8) & "</日>")
            strWork(intPosition + 16) = _
            Replace(strWork(intPosition + 16), "</賃金支払対象期間_基礎日数>", strSetData(intI).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>")
            strWork(intPosition + 17) = _
            Replace(strWork(intPosition + 17), "</賃金額A>", strSetData(intI).strPayStateItem(10) & "</賃金額A>")
            strWork(intPosition + 18) = _
            Replace(strWork(intPosition + 18), "</賃金額B>", strSetData(intI).strPayStateItem(11) & "</賃金額B>")
            strWork(intPosition + 19) = _
            Replace(strWork(intPosition + 19), "</賃金額計>", strSetData(intI).strPayStateItem(12) & "</賃金額計>")
            strWork(intPosition + 20) = _
            Replace(strWork(intPosition + 20), "</備考>", strSetData(intI).strPayStateItem(13) & "</備考>")

            ' Advances to the next row's block, which starts 24 lines later.
            intPosition = intPosition + 24
        Next intI


        intOrgFile = FreeFile()

        strTestFileName = strOrgFileName
        lngRtn = basIkkatu.GFlngFileOpen(strTestFileName)        '有り無しチェック
        If lngRtn <> 0 Then
            basIkkatu.GSLogOut("× SetXML20332_2(" & strTestFileName & "）有無異常")
            GoTo GoToExit_Err
        End If

        ' Output mode truncates the work file. Every line, edited or not, is then written back in
        ' order.
        FileOpen(intOrgFile, strOrgFileName, OpenMode.Output)

        For intData = 0 To UBound(strWork, 1)

            PrintLine(intOrgFile, strWork(intData))

        Next intData

        FileClose(intOrgFile)


        'SHIFT-JISから変換
        lngRtn = basIkkatuRun.TransFile(1, strOrgFileName + Chr(0), strSetFileName + Chr(0))
        If lngRtn <> 0 Then
            basErrLogMake.ErrLogMake(-57, basIkkatuRun.intSinseiNum, "")
            GoTo GoToExit_Err
        End If


        strTempFile = strOrgFileName
        ' The work file is checked before Kill. A nonzero result logs the name and skips deletion.
        If basIkkatu.GFlngFopenCk(strTempFile) <> 0 Then
            basIkkatu.GSLogOut("× SetXML20332_2(" & strTempFile & "）有無異常")
            GoTo GoToExit_Err
        End If

        Kill(strOrgFileName)

' The success label sets 0 and then falls through to the empty error label, so both exits leave
' the function here.
GoToExit_Norm:
        SetPayStatusInfo = 0

GoToExit_Err:


    End Function

End Module
