' Builds one application XML file for one input row by filling a fixed template. The template in
' the XML folder under the application directory is first copied to a working file. The copy is
' then loaded and positioned at the DataRoot/A-250073-101_1 node, and cells 3 to 70 of the row are
' written into child elements under that node. Each non-blank cell goes through XMLItemWrite, and
' the return codes are summed, so any non-zero total stops the run before saving. On success the
' document is saved over the working copy, a per-set file name is built from it and stored in the
' caller's unit record; each failing step logs its own code through ErrLogMake and leaves the
' result at -1.
Imports MSXML2

''' <summary>
''' Holds only SetXML20332_1 and declares no module-level fields, so every value the function needs
''' arrives through its parameters or through names declared outside this module, such as
''' intSinseiNum used in the log calls.
''' </summary>
Module basSetXML20332_1
    'XMLファイル作成処理
    Public Function SetXML20332_1(ByRef strFileLineData As T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' The in-memory document that XMLLoad fills from the working copy; all writes change only
        ' this object until XMLSave writes it back to strNewFileName.
        Dim XMLData As New DOMDocument60
        ' Starts as Nothing and is handed to XMLLoad together with the node path, then used as the
        ' base node for every XMLItemWrite call, so each element path below is resolved relative
        ' to DataRoot/A-250073-101_1 rather than to the document root.
        Dim xmlNode As IXMLDOMNode = Nothing
        ' Full path of the template; it is only read by FileCopy and never opened or changed, so
        ' each call starts from the same unfilled template.
        Dim strTargetFileName As String
        ' Full path of the working copy that is loaded, filled, saved and then passed on to the
        ' naming step; every call copies the template onto this same path before loading it.
        Dim strNewFileName As String
        ' Receives the bare file name from GetFileName and is then passed to AppointSetFolder;
        ' whatever value it holds after that call is what the caller receives in
        ' strSinseiFileName.
        Dim strRtnFileName As String
        ' Holds the return code of the most recent helper call (load, each write, save or naming);
        ' only the write codes are added into intRtn, the others are tested directly.
        Dim intSubRtn As Short
        ' Running total of every XMLItemWrite code in this call; it is reset to 0 after a good
        ' load and checked once after the last write.
        Dim intRtn As Short

        '異常終了（初期値）
        SetXML20332_1 = -1

        'ＸＭＬファイル（雛形）設定
        strTargetFileName = My.Application.Info.DirectoryPath & "\XML\495000020332029849.xml"

        'ＸＭＬファイル（雛形）をコピー
        FileCopy(strTargetFileName, My.Application.Info.DirectoryPath & "\XML\495000020332029849_01.xml")
        '新しい雛形ファイル名
        strNewFileName = My.Application.Info.DirectoryPath & "\XML\495000020332029849_01.xml"

        'ＸＭＬファイルの読み込み
        intSubRtn = XMLLoad(strNewFileName, "DataRoot/A-250073-101_1", XMLData, xmlNode)
        '異常終了

        If intSubRtn <> 0 Then
            ' A non-zero load code is logged as -42; the function returns the -1 set at the top,
            ' and no cell is written or saved.
            Call ErrLogMake(-42, intSinseiNum, "")
            ' Returns with -1 before any cell is read, so the caller's strSinseiUnit keeps its
            ' earlier file name.
            Exit Function
        End If

        '正常終了
        '初期化
        intRtn = 0

        ' Every block below follows one pattern: a cell whose trimmed value is empty is skipped,
        ' so its element keeps what the template holds, while any other cell is written untrimmed.
        ' Example: a cell of two spaces is skipped, but " 12 " is written with its spaces. The
        ' parentheses around the argument pass a copy of the cell, so XMLItemWrite cannot change
        ' strFileLineData even if its parameter is ByRef.
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            '被保険者番号/被保険者番号4桁

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(3)), "被保険者番号/被保険者番号4桁", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 3, 4 and 5 each fill a separate child of the same parent element, so the row
        ' layout must keep these three parts in this order for the values to land in the right
        ' elements.
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            '被保険者番号/被保険者番号6桁

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(4)), "被保険者番号/被保険者番号6桁", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            '被保険者番号/被保険者番号CD

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(5)), "被保険者番号/被保険者番号CD", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Dates are split across four cells, era name, year, month and day, here cells 6 to 9;
        ' each part is written alone, so a row with only some parts filled produces a partly
        ' filled date.
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            '資格取得年月日/年号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(6)), "資格取得年月日/年号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            '資格取得年月日/年

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(7)), "資格取得年月日/年", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            '資格取得年月日/月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(8)), "資格取得年月日/月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            '資格取得年月日/日

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(9)), "資格取得年月日/日", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 10 to 12 repeat the three-part number split used for cells 3 to 5, under the
        ' office number parent element.
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            '事業所番号/事業所番号4桁

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(10)), "事業所番号/事業所番号4桁", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            '事業所番号/事業所番号6桁

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(11)), "事業所番号/事業所番号6桁", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            '事業所番号/事業所番号CD

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(12)), "事業所番号/事業所番号CD", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cell 13 is written to a direct child of the base node, with no intermediate parent
        ' element in its path.
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            '給付金の種類

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(13)), "給付金の種類", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 14 to 28 form three groups of five: era, year and month of the target month, then
        ' the wage paid and the reduced days. Group n starts at cell 14 + 5 × (n − 1), so group 2
        ' starts at cell 19 and group 3 at cell 24, and each group writes to elements numbered
        ' with n.
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月1/年号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(14)), "賃金支払状況/賃金支払状況_支給対象年月1/年号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月1/年

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(15)), "賃金支払状況/賃金支払状況_支給対象年月1/年", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月1/月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(16)), "賃金支払状況/賃金支払状況_支給対象年月1/月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            '賃金支払状況/支給対象月に支払われた賃金額1

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(17)), "賃金支払状況/支給対象月に支払われた賃金額1", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            '賃金支払状況/賃金の減額のあった日数1

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(18)), "賃金支払状況/賃金の減額のあった日数1", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Second group of five, cells 19 to 23; its element names end in 2 and follow the same
        ' order as the first group.
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月2/年号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(19)), "賃金支払状況/賃金支払状況_支給対象年月2/年号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月2/年

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(20)), "賃金支払状況/賃金支払状況_支給対象年月2/年", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月2/月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(21)), "賃金支払状況/賃金支払状況_支給対象年月2/月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            '賃金支払状況/支給対象月に支払われた賃金額2

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(22)), "賃金支払状況/支給対象月に支払われた賃金額2", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            '賃金支払状況/賃金の減額のあった日数2

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(23)), "賃金支払状況/賃金の減額のあった日数2", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Third and last group of five, cells 24 to 28; no further wage groups are read after cell
        ' 28.
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月3/年号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(24)), "賃金支払状況/賃金支払状況_支給対象年月3/年号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月3/年

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(25)), "賃金支払状況/賃金支払状況_支給対象年月3/年", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            '賃金支払状況/賃金支払状況_支給対象年月3/月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(26)), "賃金支払状況/賃金支払状況_支給対象年月3/月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            '賃金支払状況/支給対象月に支払われた賃金額3

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(27)), "賃金支払状況/支給対象月に支払われた賃金額3", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            '賃金支払状況/賃金の減額のあった日数3

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(28)), "賃金支払状況/賃金の減額のあった日数3", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 29 to 31 fill three numbered remark elements directly under the base node, one
        ' cell per element.
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            'その他賃金に関する特記事項1

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(29)), "その他賃金に関する特記事項1", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            'その他賃金に関する特記事項2

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(30)), "その他賃金に関する特記事項2", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            'その他賃金に関する特記事項3

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(31)), "その他賃金に関する特記事項3", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Certification date, cells 32 to 35, uses the same era, year, month and day split as
        ' cells 6 to 9.
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            '証明年月日/年号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(32)), "証明年月日/年号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            '証明年月日/年

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(33)), "証明年月日/年", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            '証明年月日/月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(34)), "証明年月日/月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            '証明年月日/日

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(35)), "証明年月日/日", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cell 36 is a single element directly under the base node.
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            '事業所名_所在地

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(36)), "事業所名_所在地", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' The telephone number is kept in three cells, 37 to 39, each written to its own child
        ' element, so a number given in one cell would land only in the first part.
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            '事業所名_電話番号/市外局番

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(37)), "事業所名_電話番号/市外局番", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            '事業所名_電話番号/市内局番

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(38)), "事業所名_電話番号/市内局番", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            '事業所名_電話番号/加入者番号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(39)), "事業所名_電話番号/加入者番号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cell 40 is a single element directly under the base node.
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            '事業主氏名

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(40)), "事業主氏名", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Application date, cells 41 to 44, again split into era, year, month and day.
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            '申請年月日/年号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(41)), "申請年月日/年号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            '申請年月日/年

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(42)), "申請年月日/年", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            '申請年月日/月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(43)), "申請年月日/月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            '申請年月日/日

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(44)), "申請年月日/日", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 45 to 47 are single elements directly under the base node; cell 46 holds the
        ' reading of the name in cell 47.
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            'あて先

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(45)), "あて先", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            '申請者氏名_フリガナ

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(46)), "申請者氏名_フリガナ", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            '申請者氏名

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(47)), "申請者氏名", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 48 to 53 all fill children of the same parent element for the payment bank, from
        ' its name reading through to the account number.
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            '払渡希望金融機関/金融機関フリガナ

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(48)), "払渡希望金融機関/金融機関フリガナ", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            '払渡希望金融機関/金融機関名

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(49)), "払渡希望金融機関/金融機関名", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            '払渡希望金融機関/本店支店区分

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(50)), "払渡希望金融機関/本店支店区分", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            '払渡希望金融機関/金融機関コード

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(51)), "払渡希望金融機関/金融機関コード", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            '払渡希望金融機関/店舗コード

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(52)), "払渡希望金融機関/店舗コード", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            '払渡希望金融機関/預金通帳の口座番号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(53)), "払渡希望金融機関/預金通帳の口座番号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 54 to 65 all fill children of the remarks parent element; cells 59 to 61 are three
        ' separate day counts, and cells 63 and 64 a period plus its free-text alternative.
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            '備考/賃金締切日

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(54)), "備考/賃金締切日", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            '備考/賃金支払日_当翌月

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(55)), "備考/賃金支払日_当翌月", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            '備考/賃金支払日

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(56)), "備考/賃金支払日", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            '備考/賃金形態_月日時間給

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(57)), "備考/賃金形態_月日時間給", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            '備考/賃金形態_その他

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(58)), "備考/賃金形態_その他", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            '備考/所定労働日数_5欄

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(59)), "備考/所定労働日数_5欄", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            '備考/所定労働日数_9欄

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(60)), "備考/所定労働日数_9欄", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            '備考/所定労働日数_13欄

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(61)), "備考/所定労働日数_13欄", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            '備考/通勤手当の有無

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(62)), "備考/通勤手当の有無", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            '備考/通勤手当の期間

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(63)), "備考/通勤手当の期間", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            '備考/通勤手当の期間_その他

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(64)), "備考/通勤手当の期間_その他", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            '備考/備考_申請者

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(65)), "備考/備考_申請者", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cells 66 to 70 fill the section for the filing agent; cells 68 to 70 sit one level
        ' deeper, under its telephone element.
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            '社会保険労務士記載欄/作成年月日_提出代行者

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(66)), "社会保険労務士記載欄/作成年月日_提出代行者", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            '社会保険労務士記載欄/氏名

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(67)), "社会保険労務士記載欄/氏名", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            '社会保険労務士記載欄/電話番号/市外局番

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(68)), "社会保険労務士記載欄/電話番号/市外局番", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            '社会保険労務士記載欄/電話番号/市内局番

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(69)), "社会保険労務士記載欄/電話番号/市内局番", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' Cell 70 is the last cell read, so any cells after it in the row are ignored by this
        ' function.
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            '社会保険労務士記載欄/電話番号/加入者番号

            'ＸＭＬファイルへの書込み
            intSubRtn = XMLItemWrite((strFileLineData.strFileCellData(70)), "社会保険労務士記載欄/電話番号/加入者番号", xmlNode)

            '異常終了
            'Return 0 以外（０以上=警告 ０以下=エラー）はエラーとする
            intRtn += intSubRtn

        End If

        ' The total decides the outcome of all writes. If every write returns 0, or every cell is
        ' blank, intRtn stays 0 and processing goes on to the save. A single write returning 1
        ' gives a total of 1, logs -40 and returns -1, and the values placed in XMLData are not
        ' saved by this function.
        If intRtn <> 0 Then
            'ＸＭＬファイルへの書込みエラー
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Releasing both references before leaving means the document and its node are no
            ' longer held by this function once it returns.
            xmlNode = Nothing
            ' Cleared after xmlNode, so the node reference is dropped before the document that
            ' owns it.
            XMLData = Nothing
            ' Returns -1 without saving or naming, so strSinseiUnit keeps its earlier file name.
            Exit Function
        End If

        'ＸＭＬファイルの保存
        intSubRtn = XMLSave(strNewFileName, XMLData)
        '異常終了

        'エラーの場合は処理を抜け警告メッセージを表示する
        If intSubRtn <> 0 Then
            ' A non-zero save code is logged as -46, and the result stays -1.
            Call ErrLogMake(-46, intSinseiNum, "")
            ' Same cleanup as the write-error path, releasing the node and then the document.
            xmlNode = Nothing
            XMLData = Nothing
            ' Leaves before the naming step, so no file name is recorded for this set.
            Exit Function
        End If

        '一括申請書ファイル名作成

        'ファイル名(入力ファイル名/打出位置)
        strRtnFileName = GetFileName(strNewFileName)

        'パス付ファイル名を作成する
        '異常終了
        intSubRtn = AppointSetFolder(strNewFileName, intSinSetNum + 1, strRtnFileName)

        'エラーの場合は処理を抜け警告メッセージを表示する
        If intSubRtn <> 0 Then
            ' AppointSetFolder received intSinSetNum + 1, so a set index of 0 is handled as set 1.
            ' A non-zero code from it is logged as -41 and the result stays -1, with
            ' strSinseiFileName not updated.
            Call ErrLogMake(-41, intSinseiNum, "")
            ' Releases the references on this exit as well, even though the file was already
            ' saved.
            xmlNode = Nothing
            XMLData = Nothing
            ' Returns -1 even though the saved working copy is already on disk.
            Exit Function
        End If

        '申請書ファイル名の保存
        strSinseiUnit.strSinseiFileName = strRtnFileName

        ' Logged only after the save and naming steps succeed. The set number uses the same + 1,
        ' so intSinSetNum = 2 logs "3 セット目 申請書ファイル作成 完了!".
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' The success path clears both references just as the error paths do, before setting the
        ' result to 0.
        xmlNode = Nothing
        XMLData = Nothing

        '正常終了
        SetXML20332_1 = 0

        ' This is the only path that ends with a result of 0; every earlier Exit Function leaves
        ' the -1 set at the top.
        Exit Function

    End Function

End Module
