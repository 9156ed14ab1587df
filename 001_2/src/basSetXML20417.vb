''' <summary>
''' Fills one application XML file from a single row of input cells. SetXML20417 copies a fixed
''' template to a "_01" working file in the application's XML folder and loads it with XMLLoad under
''' the node DataRoot/A-330316-001_1. It then writes each non-blank cell from index 3 to 34 into a
''' named item, saves the file, passes it to AppointSetFolder and records the resulting file name in
''' strSinseiUnit. Each stage runs only if the one before it succeeded. The first failure logs an
''' error code and returns -1, and only a complete run returns 0.
''' </summary>
Module basSetXML20417

    '========== ＸＭＬ　生成モジュール　==========

    '********************************************************************************
    '*  関数名：・Function SetXML20417()
    '*  引数　：(R )strFileLineData ..... １行分の申請データ
    '*        ：(R )intSinSetNum    ..... 申請セット数（カウント用）
    '*        ：(RW)strSinseiUnit   ..... 申請書ファイル作成に関する情報（Unit内Fixed）
    '*  戻り値：0  - 正常終了、-1 - エラー終了
    '*  機能説明：申請情報のXMLテンプレートを開き、値を設定する
    '*  備　考：
    '*  機能詳細：
    '*　　　　：
    '*  
    '*  
    '********************************************************************************
    Public Function SetXML20417(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        Dim intFuncRet As Short
        ' The DOM object is empty here and only becomes usable after XMLLoad fills it from the
        ' working copy.
        Dim objDomDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objRoot As MSXML2.IXMLDOMNode
        Dim lngErrGSCounter As Short
        Dim strSinFileName As String    '申請書ファイル名

        Dim strXMLFilePath As String
        Dim strXMLFilePath_01 As String

        objRoot = Nothing
        ' The result starts at the failure value, so every Exit Function below returns -1 without
        ' setting it again. Only the final statement changes it to 0.
        SetXML20417 = -1

        strXMLFilePath = My.Application.Info.DirectoryPath & "\XML\495000020417029957.xml"
        ' The template is copied to a "_01" working file, and all later loading, editing and
        ' saving use that copy, so the template on disk stays unfilled for the next row. FileCopy
        ' has no error handling here, so a missing template raises an exception out of this
        ' function instead of returning -1.
        FileCopy(strXMLFilePath, My.Application.Info.DirectoryPath & "\XML\495000020417029957_01.xml")

        strXMLFilePath_01 = My.Application.Info.DirectoryPath & "\XML\495000020417029957_01.xml"

        'テンプレートファイルを開く
        intFuncRet = XMLLoad(strXMLFilePath_01, "DataRoot/A-330316-001_1", objDomDoc, objRoot)
        ' XMLLoad is relied on to set objRoot, which starts as Nothing. Without a successful load
        ' there is no node to write under, so -42 is logged and no item is attempted.
        If intFuncRet <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'エラーカウンタを初期化
        lngErrGSCounter = 0

        '取り込んだ申請データをXML変換し設定する
        '--------------------------------------------------------------------------------------------------

        '値・条件チェック
        'FD識別情報[提出元ID]
        'FD識別情報　提出元ID
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' A cell is written only when it still has text after Trim. An empty or all-space cell
            ' leaves the template's existing value for that item as it was. The key string is
            ' passed to XMLItemWrite exactly as written here.
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(3), "FD識別情報x提出元ID", objRoot)
            ' Return codes are added up rather than checked one by one. Every remaining cell is
            ' still attempted after a failed write, and the single verdict comes after the last
            ' cell.
            lngErrGSCounter += intFuncRet
        End If

        'FD識別情報　FD通番
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(4), "FD識別情報xFD通番", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '作成年月日/年
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(5), "作成年月日/年", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '作成年月日/月
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(6), "作成年月日/月", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '作成年月日/日
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(7), "作成年月日/日", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所整理記号/郡市区記号
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所整理記号x郡市区記号", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所整理記号/事業所記号
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所整理記号x事業所記号", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所番号
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/資格取得届
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            ' The count cells 11 to 17 are copied as text like every other cell. This function
            ' does no arithmetic on them.
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(11), "届書総件数x資格取得届", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/資格喪失届
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(12), "届書総件数x資格喪失届", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/住所変更届
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(13), "届書総件数x住所変更届", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/月額変更届
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(14), "届書総件数x月額変更届", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/算定基礎届
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(15), "届書総件数x算定基礎届", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/賞与支払届
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(16), "届書総件数x賞与支払届", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '届書総件数/届書合計
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(17), "届書総件数x届書合計", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '備考
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            ' Free-text cells such as this remarks field go through the same Trim test. Inner
            ' spacing is kept because only the test, not the written value, is trimmed.
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(18), "備考", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所所在地/郵便番号/親番号
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(19), "事業所所在地x郵便番号x親番号", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所所在地/郵便番号/子番号
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(20), "事業所所在地x郵便番号x子番号", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所所在地/住所
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(21), "事業所所在地x住所", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業所名称
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(22), "事業所名称", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '事業主氏名
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(23), "事業主氏名", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(24), "電話番号x市外局番", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '電話番号/局番
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(25), "電話番号x局番", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '電話番号/番号
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(26), "電話番号x番号", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '提出年月日/年
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(27), "提出年月日/年", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '提出年月日/月
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(28), "提出年月日/月", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '提出年月日/日
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(29), "提出年月日/日", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '社会保険労務士の提出代行者名
        '　申請データ入力ツールの仕様変更に伴い項目追加 20081212
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' Cells 30 and 31 follow the same blank-skip rule as the rest. A row that leaves them
            ' blank produces a file that keeps the template's defaults for these items.
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(30), "社会保険労務士の提出代行者名", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '通知書希望形式
        '　申請データ入力ツールの仕様変更に伴い項目追加 20081212
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(31), "通知書希望形式", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '添付書類　郵送
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            ' The three attachment cells 32 to 34 are written independently, and the function does
            ' not require any particular one of them to be filled.
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(32), "添付書類x郵送", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '添付書類　電子データ
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(33), "添付書類x電子", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '添付書類　なし
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(34), "添付書類xなし", objRoot)
            lngErrGSCounter += intFuncRet
        End If

        '--------------------------------------------------------------------------------------------------
        '作成ファイルにエラー値(0以外)があればエラー終了する
        If lngErrGSCounter <> 0 Then
            ' The counter is a Short sum of return codes, and only a nonzero total aborts. On
            ' abort, -40 is logged and nothing is saved, so the working copy on disk still holds
            ' the unfilled template contents.
            Call ErrLogMake(-40, intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        'XMLファイル保存
        intFuncRet = XMLSave(strXMLFilePath_01, objDomDoc)
        ' Saving writes the filled DOM back over the working copy. If that fails, -46 is logged
        ' and the later folder step is skipped.
        If intFuncRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        '保存先パスを検索する関数に投げて取得する
        strSinFileName = GetFileName(strXMLFilePath_01)
        ' The set number is passed one-based: intSinSetNum 0 becomes 1. AppointSetFolder receives
        ' the working-copy path together with the name taken from it by GetFileName.
        intFuncRet = AppointSetFolder(strXMLFilePath_01, (intSinSetNum + 1), strSinFileName)

        'XMLファイル生成結果出力
        If intFuncRet <> 0 Then
            ' A nonzero result from AppointSetFolder logs -41 and returns before strSinseiUnit is
            ' touched, so the caller's file name stays as it was.
            Call ErrLogMake(-41, intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        'strSinseiUnitに保存先ファイル名を格納する
        strSinseiUnit.strSinseiFileName = strSinFileName

        ' The file name is stored only after every earlier stage has succeeded, so strSinseiUnit
        ' holds a name only for a completed file. The log uses the same one-based count:
        ' intSinSetNum 2 logs "3 セット目 申請書ファイル作成 完了!".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' References are released here just as on each error exit taken after the template load.
        objRoot = Nothing
        objDomDoc = Nothing

        ' Zero is reached only when loading, writing, saving and folder placement have all
        ' succeeded.
        SetXML20417 = 0

    End Function

End Module
