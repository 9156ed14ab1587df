''' <summary>
''' Produces one application XML file from a single parsed input line. A fixed template in the
''' application's XML folder is copied to a working file, which is loaded, filled from trimmed cells
''' of strFileLineData, saved, and handed to AppointSetFolder to place under the set's folder.
''' Control passes through these stages in order, and any failing stage logs its own ErrLogMake code
''' (-42 load, -40 writes, -46 save, -41 placement) before leaving through CloseFile with -1. Only a
''' complete pass records the file name in strSinseiUnit, reports completion with GSLogOut and
''' returns 0.
''' </summary>
Module basSetXML20834
    '********************************************************************************
    '*  処理概要   :   XMLファイル設定処理
    '*  返り値     :   0   ：   正常終了
    '*              :   0以外   ：   異常終了
    '*  引数       :   Structreの内容 intSinSetNum - 申請書No
    '*              :    strSinseiUnit - 郵送一括申請書の構造体
    '*  備考       :   特になし
    '*  作成日     :   2006/07/06
    '********************************************************************************
    Private Const FileID As String = "495000020834030634"
    ''' <summary>
    ''' Returns 0 only if every stage succeeds, otherwise -1. strFileLineData is read by cell index.
    ''' intSinSetNum counts from zero, so set 0 is reported as set 1. strSinseiUnit is changed only
    ''' on success.
    ''' </summary>
    Public Function SetXML20834(ByRef strFileLineData As T_FileData, _
                         ByVal intSinSetNum As Short, _
                         ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        Dim strSetValue As String                                                       'XMLにセットする値
        Dim lngRtn As Short                                                             '関数戻り値
        Dim strXMLFullPath As String                                                    'XMLファイルパス(フルパス)
        Dim strNewFileName As String                                                    '新フォルダファイル名
        Dim strXPath As String                                                          'XPath
        Dim strDesPath As String                                                        '作成ファイル名   
        ' Totals the results of all SetXMLItemWrite calls, starting from the Short default of 0. A
        ' total of 0 means every write returned 0, and any other total is treated as failure after
        ' the last field.
        Dim lngFuncRtn As Short                                                         '関数戻り値

        ' Created with New so that XMLLoad has a document to load into. udtXMLNode serves as the
        ' base for writes only once XMLLoad returns 0.
        Dim udtXML As New MSXML2.DOMDocument60                                          'XMLドキュメントオブジェクト
        Dim udtXMLNode As MSXML2.IXMLDOMNode = Nothing                                  'XMLノードオブジェクト
        '関数戻り値初期化()
        SetXML20834 = -1                                                                '保留中

        'ファイルコピー()
        strXMLFullPath = My.Application.Info.DirectoryPath & "\XML\" & _
                         "495000020834030634.xml"
        ' Edits are made only to this _01 copy, so the template file is never altered by this
        ' function.
        FileCopy(strXMLFullPath, My.Application.Info.DirectoryPath & "\XML\" & _
                                 "495000020834030634_01.xml")

        'コピー先XMLパス設定()
        strDesPath = My.Application.Info.DirectoryPath & "\XML\" & _
                         "495000020834030634_01.xml"

        'XMLファイルＬＯＡＤ()
        lngRtn = XMLLoad(strDesPath, "DataRoot", udtXML, udtXMLNode)
        '戻り値に応じて処理()
        If lngRtn <> 0 Then
            ' A load failure goes directly to CloseFile with the -1 already set, skipping every
            ' write and the save.
            Call ErrLogMake(-42, intSinseiNum, "") 'ログ情報作成処理
            GoTo CloseFile
        End If
        'XPath設定()
        strXPath = "A-330450-001_1/"
        'XMLファイルに書込()
        '識別情報x提出元ID
        strSetValue = Trim(strFileLineData.strFileCellData(3))
        ' Every field repeats one pattern: read a cell, Trim the surrounding spaces, write it to
        ' strXPath plus the element name under udtXMLNode, and add the result to lngFuncRtn. A
        ' slash steps down a level, e.g. "A-330450-001_1/電話番号/局番" reaches the 局番 child of 電話番号.
        ' Later writes still run after one fails.
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "識別情報x提出元ID", udtXMLNode)
        '識別情報x通番
        strSetValue = Trim(strFileLineData.strFileCellData(4))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "識別情報x通番", udtXMLNode)
        '作成年月日/年
        strSetValue = Trim(strFileLineData.strFileCellData(5))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "作成年月日/年", udtXMLNode)
        '作成年月日/月
        strSetValue = Trim(strFileLineData.strFileCellData(6))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "作成年月日/月", udtXMLNode)
        '作成年月日/日
        strSetValue = Trim(strFileLineData.strFileCellData(7))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "作成年月日/日", udtXMLNode)
        '事業所整理記号x都道府県コード
        strSetValue = Trim(strFileLineData.strFileCellData(38))
        ' This field reads cell 38, the highest index used, out of sequence with the surrounding
        ' fields, which continue from cell 8.
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所整理記号x都道府県コード", udtXMLNode)
        '事業所整理記号x郡市区記号
        strSetValue = Trim(strFileLineData.strFileCellData(8))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所整理記号x郡市区記号", udtXMLNode)
        '事業所整理記号x事業所記号
        strSetValue = Trim(strFileLineData.strFileCellData(9))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所整理記号x事業所記号", udtXMLNode)
        '事業所番号
        strSetValue = Trim(strFileLineData.strFileCellData(10))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所番号", udtXMLNode)
        '届書総件数x資格取得届70歳以上被用者該当届
        strSetValue = Trim(strFileLineData.strFileCellData(11))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書総件数x資格取得届70歳以上被用者該当届", udtXMLNode)
        '届書数x被扶養者異動国年3号被保険者関係届
        strSetValue = Trim(strFileLineData.strFileCellData(35))
        ' Cell 35 is read between cells 11 and 12. Cell 13 is read by no write here.
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書数x被扶養者異動国年3号被保険者関係届", udtXMLNode)
        '届書数x資格喪失届70歳以上被用者不該当届
        strSetValue = Trim(strFileLineData.strFileCellData(12))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書数x資格喪失届70歳以上被用者不該当届", udtXMLNode)
        '届書数x月額変更届70歳以上被用者月額変更届
        strSetValue = Trim(strFileLineData.strFileCellData(14))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書数x月額変更届70歳以上被用者月額変更届", udtXMLNode)
        '届書数x算定基礎届70歳以上被用者算定基礎届
        strSetValue = Trim(strFileLineData.strFileCellData(15))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書数x算定基礎届70歳以上被用者算定基礎届", udtXMLNode)
        '届書数x賞与支払届70歳以上被用者賞与支払届
        strSetValue = Trim(strFileLineData.strFileCellData(16))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書数x賞与支払届70歳以上被用者賞与支払届", udtXMLNode)
        '届書総件数x届書合計
        strSetValue = Trim(strFileLineData.strFileCellData(17))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "届書総件数x届書合計", udtXMLNode)
        '届書総件数x国年x国民年金第3号被保険者関係届
        strSetValue = Trim(strFileLineData.strFileCellData(36))
        ' The two national pension totals come from cells 36 and 37, which, like 35 and 38, lie
        ' after the run of cells 3 to 34 used by the remaining fields.
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & _
                                "届書総件数x国年x国民年金第3号被保険者関係届", udtXMLNode)
        '届書総件数x国年x届書合計
        strSetValue = Trim(strFileLineData.strFileCellData(37))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & _
                                "届書総件数x国年x届書合計", udtXMLNode)
        '備考
        strSetValue = Trim(strFileLineData.strFileCellData(18))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "備考", udtXMLNode)
        '事業所所在地x郵便番号x親番号
        strSetValue = Trim(strFileLineData.strFileCellData(19))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所所在地x郵便番号x親番号", udtXMLNode)
        '事業所所在地x郵便番号x子番号
        strSetValue = Trim(strFileLineData.strFileCellData(20))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所所在地x郵便番号x子番号", udtXMLNode)
        '事業所所在地
        strSetValue = Trim(strFileLineData.strFileCellData(21))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所所在地", udtXMLNode)
        '事業所名称
        strSetValue = Trim(strFileLineData.strFileCellData(22))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業所名称", udtXMLNode)
        '事業主氏名
        strSetValue = Trim(strFileLineData.strFileCellData(23))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "事業主氏名", udtXMLNode)
        '電話番号/市外局番
        strSetValue = Trim(strFileLineData.strFileCellData(24))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "電話番号/市外局番", udtXMLNode)
        '電話番号/局番
        strSetValue = Trim(strFileLineData.strFileCellData(25))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "電話番号/局番", udtXMLNode)
        '電話番号/番号
        strSetValue = Trim(strFileLineData.strFileCellData(26))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "電話番号/番号", udtXMLNode)
        '提出年月日/年
        strSetValue = Trim(strFileLineData.strFileCellData(27))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "提出年月日/年", udtXMLNode)
        '提出年月日/月
        strSetValue = Trim(strFileLineData.strFileCellData(28))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "提出年月日/月", udtXMLNode)
        '提出年月日/日
        strSetValue = Trim(strFileLineData.strFileCellData(29))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "提出年月日/日", udtXMLNode)
        '社会保険労務士の提出代行者名
        strSetValue = Trim(strFileLineData.strFileCellData(30))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "社会保険労務士の提出代行者名", udtXMLNode)
        '通知書希望形式
        strSetValue = Trim(strFileLineData.strFileCellData(31))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "通知書希望形式", udtXMLNode)
        '添付書類/郵送
        strSetValue = Trim(strFileLineData.strFileCellData(32))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "添付書類/郵送", udtXMLNode)
        '添付書類/電子
        strSetValue = Trim(strFileLineData.strFileCellData(33))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "添付書類/電子", udtXMLNode)
        '添付書類/なし
        strSetValue = Trim(strFileLineData.strFileCellData(34))
        lngFuncRtn = lngFuncRtn + SetXMLItemWrite(strSetValue, strXPath & "添付書類/なし", udtXMLNode)

        ' Evaluated once after every field is written. A nonzero total logs -40 and exits before
        ' XMLSave, so the filled values never reach disk.
        If lngFuncRtn <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "") 'ログ情報作成処理
            ' Setting both references to Nothing before each early exit releases this function's
            ' hold on the document and node.
            udtXMLNode = Nothing                                                    'XMLノードオブジェクト解放()
            udtXML = Nothing                                                        'XMLドキュメントオブジェクト解放()
            GoTo CloseFile
        End If
        'XMLファイルをＳＡＶＥする
        lngRtn = XMLSave(strDesPath, udtXML)
        '戻り値に応じて処理()
        '失敗なら異常処理
        If lngRtn <> 0 Then
            ' On a save failure -46 is logged, AppointSetFolder is not called, and strSinseiUnit
            ' keeps its prior contents.
            Call ErrLogMake(-46, intSinseiNum, "") 'ログ情報作成処理
            udtXMLNode = Nothing                                                    'XMLノードオブジェクト解放()
            udtXML = Nothing                                                        'XMLドキュメントオブジェクト解放()
            GoTo CloseFile
        End If
        'フォルダファイル名取得()
        strNewFileName = GetFileName(strDesPath)

        '提出先パス確認()
        lngRtn = AppointSetFolder(strDesPath, intSinSetNum + 1, strNewFileName)
        '戻り値(FolderCheck)に応じて処理()
        If lngRtn <> 0 Then
            '作成失敗なら関数抜ける
            Call ErrLogMake(-41, intSinseiNum, "") 'ログファイル作成処理
            ' A placement failure logs -41 after the file was already saved, so -1 is returned
            ' even though the filled XML exists on disk.
            udtXMLNode = Nothing                                                    'XMLノードオブジェクト解放()
            udtXML = Nothing                                                        'XMLドキュメントオブジェクト解放()
            GoTo CloseFile
        End If


        'Structreの内容 strFlNm1 - 申請書ファイル名
        strSinseiUnit.strSinseiFileName = strNewFileName
        '処理終了連絡(申請書セットを作成しました。)
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' At this point AppointSetFolder has received intSinSetNum + 1 (e.g. 3 for intSinSetNum
        ' 2), the same set number printed by GSLogOut.
        udtXMLNode = Nothing                                                        'XMLノードオブジェクト解放()
        udtXML = Nothing                                                            'XMLドキュメントオブジェクト解放()

        '関数戻り値設定()
        SetXML20834 = 0

        '終了処理
        Exit Function
' All failure branches land here and return the initial -1. The success path leaves through Exit
' Function and never reaches this label.
CloseFile:

    End Function

End Module
