' Fills one copy of a fixed XML form template with a row of cell data and files that copy for one
' set of a batch. SetXML20451 copies the template in the XML folder beside the executable, loads
' the copy and locates a fixed root node. It then writes each non-blank cell from index 3 to 48
' into its own path under that node. The load must succeed first, because every write goes through
' RootNode. A load, write, save or folder-placement failure logs its own code and returns -1. Only
' full success stores the file name in the caller's unit and returns 0.
Option Strict Off
Option Explicit On
Module basSetXML20451
    '********************************************************************************
    ' 関数名        : SetXML20451
    ' 機能          : XMLファイルへ書き出しを行う
    '
    ' 返り値        : 0       ：緑または青
    '               : 0以外   ：赤
    '
    ' 機能説明      : なし
    ' 備考          : なし
    '
    ' 変更履歴      :
    '********************************************************************************
    Function SetXML20451(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' Holds the result of the most recent helper call. Each step treats zero as success and
        ' any other value as failure.
        Dim shtStatus As Short
        ' Running total of the field-write statuses. It is never assigned before the first
        ' addition, so it starts at the language default of 0. Any nonzero total after the field
        ' block counts as a write error.
        Dim shtErrFlg As Short

        Dim strFileName As String
        Dim strFilePath As String
        Dim strPathCopy As String

        ' The document and root node come from XMLLoad through its ByRef parameters. Every later
        ' XMLItemWrite call resolves its item path relative to RootNode.
        Dim domDoc As New MSXML2.DOMDocument60
        Dim RootNode As MSXML2.IXMLDOMNode = Nothing

        ' The function starts out as a failure. Every early Exit Function therefore returns -1,
        ' and only the final assignment turns the result into 0.
        SetXML20451 = -1
        '''パス取得'''
        strFilePath = My.Application.Info.DirectoryPath & "\XML\495000020451029995.xml"
        ' Every write goes to the _01 copy, never to the template itself. Each call starts again
        ' from the unchanged template and rewrites the same copy path.
        FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\495000020451029995_01.xml")
        strPathCopy = My.Application.Info.DirectoryPath & "\XML\495000020451029995_01.xml"

        ' Load XML
        shtStatus = XMLLoad(strPathCopy, "DataRoot/G00005-A-250050-001_1", domDoc, RootNode)
        ' A failed load stops the run before any field is touched. Error -42 is logged and -1 is
        ' returned, and no file is saved or placed.
        If shtStatus <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '' No1
        If (Trim(strFileLineData.strFileCellData(3)) <> "") Then
            ' Each block below follows the same pattern. Cell index n goes to field No(n-2), so
            ' cell 3 is No1 and cell 48 is No46. A cell that is empty or only spaces is skipped,
            ' which leaves the template's existing content at that path. The cell is written as it
            ' stands, untrimmed.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No2
        If (Trim(strFileLineData.strFileCellData(4)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No3
        If (Trim(strFileLineData.strFileCellData(5)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No4
        If (Trim(strFileLineData.strFileCellData(6)) <> "") Then
            ' Dates are split over four items: 年号, 年, 月 and 日. Each one is written only when its
            ' own cell is non-blank, so a partly filled date writes only the parts that are
            ' present.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(6), "生年月日/年号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No5
        If (Trim(strFileLineData.strFileCellData(7)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(7), "生年月日/年", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No6
        If (Trim(strFileLineData.strFileCellData(8)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(8), "生年月日/月", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No7
        If (Trim(strFileLineData.strFileCellData(9)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(9), "生年月日/日", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No8
        If (Trim(strFileLineData.strFileCellData(10)) <> "") Then
            ' Name fields take the whole cell text into a single item path with no sub-element.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(10), "被保険者漢字氏名", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No9
        If (Trim(strFileLineData.strFileCellData(11)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(11), "被保険者カナ氏名", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No10
        If (Trim(strFileLineData.strFileCellData(12)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(12), "被保険者氏名ローマ字", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No11
        If (Trim(strFileLineData.strFileCellData(13)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/年号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No12
        If (Trim(strFileLineData.strFileCellData(14)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/年", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No13
        If (Trim(strFileLineData.strFileCellData(15)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(15), "資格取得年月日/月", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No14
        If (Trim(strFileLineData.strFileCellData(16)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(16), "資格取得年月日/日", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No15
        If (Trim(strFileLineData.strFileCellData(17)) <> "") Then
            ' The 事業所番号 group is split into three parts: 4桁, 6桁 and CD. They come from three
            ' consecutive cells, 17 to 19. The 転勤前 group below has the same layout in cells 20 to
            ' 22.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(17), "事業所番号/事業所番号4桁", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No16
        If (Trim(strFileLineData.strFileCellData(18)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(18), "事業所番号/事業所番号6桁", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No17
        If (Trim(strFileLineData.strFileCellData(19)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(19), "事業所番号/事業所番号CD", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No18
        If (Trim(strFileLineData.strFileCellData(20)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(20), "転勤前の事業所番号/事業所番号4桁", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No19
        If (Trim(strFileLineData.strFileCellData(21)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(21), "転勤前の事業所番号/事業所番号6桁", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No20
        If (Trim(strFileLineData.strFileCellData(22)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(22), "転勤前の事業所番号/事業所番号CD", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No21
        If (Trim(strFileLineData.strFileCellData(23)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(23), "転勤年月日/年号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No22
        If (Trim(strFileLineData.strFileCellData(24)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(24), "転勤年月日/年", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No23
        If (Trim(strFileLineData.strFileCellData(25)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(25), "転勤年月日/月", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No24
        If (Trim(strFileLineData.strFileCellData(26)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(26), "転勤年月日/日", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No25
        If (Trim(strFileLineData.strFileCellData(27)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(27), "転勤前事業所名称所在地", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No26
        If (Trim(strFileLineData.strFileCellData(28)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(28), "備考", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No27
        If (Trim(strFileLineData.strFileCellData(29)) <> "") Then
            ' The 事業主 block covers cells 29 to 33. Its phone number is split into three sub-items
            ' under 電話番号.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(29), "事業主/住所", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No28
        If (Trim(strFileLineData.strFileCellData(30)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(30), "事業主/氏名", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No29
        If (Trim(strFileLineData.strFileCellData(31)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(31), "事業主/電話番号/市外局番", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No30
        If (Trim(strFileLineData.strFileCellData(32)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(32), "事業主/電話番号/市内局番", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No31
        If (Trim(strFileLineData.strFileCellData(33)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(33), "事業主/電話番号/加入者番号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No32
        If (Trim(strFileLineData.strFileCellData(34)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(34), "届出年月日/年号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No33
        If (Trim(strFileLineData.strFileCellData(35)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(35), "届出年月日/年", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No34
        If (Trim(strFileLineData.strFileCellData(36)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(36), "届出年月日/月", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No35
        If (Trim(strFileLineData.strFileCellData(37)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(37), "届出年月日/日", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No36
        If (Trim(strFileLineData.strFileCellData(38)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(38), "あて先", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No37
        If (Trim(strFileLineData.strFileCellData(39)) <> "") Then
            ' Cells 39 to 48 all go under 社会保険労務士記載欄. That group uses the same date and
            ' phone-number splits as the items above.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No38
        If (Trim(strFileLineData.strFileCellData(40)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No39
        If (Trim(strFileLineData.strFileCellData(41)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No40
        If (Trim(strFileLineData.strFileCellData(42)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No41
        If (Trim(strFileLineData.strFileCellData(43)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No42
        If (Trim(strFileLineData.strFileCellData(44)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No43
        If (Trim(strFileLineData.strFileCellData(45)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No44
        If (Trim(strFileLineData.strFileCellData(46)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No45
        If (Trim(strFileLineData.strFileCellData(47)) <> "") Then
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' No46
        If (Trim(strFileLineData.strFileCellData(48)) <> "") Then
            ' This is the last cell-driven write. After it, shtErrFlg holds the sum of every
            ' status from the non-blank cells. For example, two writes returning 1 each give a
            ' total of 2.
            shtStatus = XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", RootNode)
            shtErrFlg = shtErrFlg + shtStatus
        End If

        ' This item is written every time with a constant value, whatever the input row holds. Its
        ' status replaces shtStatus but is not added into shtErrFlg, so it has no effect on the
        ' -40 check below.
        shtStatus = XMLItemWrite("平成", "備考欄/確認通知年月日/年号", RootNode)

        ' エラーチェック
        If (shtErrFlg <> 0) Then
            ' Any nonzero total from the field writes ends the run before saving. Error -40 is
            ' logged, the COM references are released and -1 is returned. The copy on disk is then
            ' left as the unfilled template.
            Call ErrLogMake(-40, intSinseiNum, "")
            RootNode = Nothing
            domDoc = Nothing
            Exit Function
        End If

        ' XML保存
        shtStatus = XMLSave(strPathCopy, domDoc)
        ' A failed save logs -46 and stops before any folder placement. The caller's unit is then
        ' left without a file name.
        If (shtStatus <> 0) Then
            Call ErrLogMake(-46, intSinseiNum, "")
            RootNode = Nothing
            domDoc = Nothing
            Exit Function
        End If

        ' ファイル名設定
        strFileName = GetFileName(strPathCopy)
        ' フォルダ先設定
        shtStatus = AppointSetFolder(strPathCopy, intSinSetNum + 1, strFileName)
        ' AppointSetFolder receives the set number plus one, so set 0 is placed as set 1. The same
        ' offset appears in the log message below. A nonzero result logs -41 and returns -1.
        If (shtStatus <> 0) Then
            Call ErrLogMake(-41, intSinseiNum, "")
            RootNode = Nothing
            domDoc = Nothing
            Exit Function
        End If

        '  ファイル名とルートノードポインタを退避
        strSinseiUnit.strSinseiFileName = strFileName

        ' The completion message is logged only after save and placement have both succeeded. For
        ' example, intSinSetNum = 2 logs "3 セット目".
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Both COM references are cleared before the success return, just as on each failure path
        ' after the load.
        RootNode = Nothing
        domDoc = Nothing

        ' This is the only assignment that returns 0.
        SetXML20451 = 0

    End Function
End Module
