''' <summary>
''' Builds one XML list form from a fixed-length input row and files it into the current application
''' set. A template in the application's XML folder is copied to a _01 working file and loaded with
''' DataRoot as the item node. The copy is filled from cells among indices 3 to 38, using item paths
''' prefixed with A-330394-001_1/. The edited copy is then saved and handed to AppointSetFolder with
''' the one-based set number, and its resulting name is stored in strSinseiUnit.strSinseiFileName.
''' Success returns 0; any failing step logs a distinct code through ErrLogMake and returns -1.
''' </summary>
Module basSetXML20722
    '********************************************************************************
    '　処理概要：ＸＭＬファイルに書込む
    '　引数　　：strFileLineData() - 固定長文のひとつの行のただしい値をふくむ列配列
    '　　　　　：intSinSetNum - 現在作成中の申請書セットの通し番号
    '　　　　　：strSinseiUnit - 申請書書込み情報
    '　戻り値　：0：正常終了、0以外：異常終了
    '********************************************************************************
    '#本ファイルによるファイル作成予定リスト(必要ならば作成する処理も)
    '#作成ファイル数(ＸＭＬ数、ＧＩＦ数)-PUBLICによる再定義が必要-

    '============================================================================================
    ' 定数
    '============================================================================================
    Private Const FileID As String = "495000020722030523"

    '============================================================================================
    ' 関数
    '============================================================================================
    Public Function SetXML20722(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        '申請書書込み関数
        Dim strSrcFileName As String
        Dim strDstFileName As String
        Dim strDstPathName As String

        Dim intRetCod As Short

        Dim SetResult As Short

        Dim xmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim xmlItemNode As MSXML2.IXMLDOMNode

        Dim strWorkHead As String

        ' Starts as failure; only the last assignment in the method changes it to 0, so every
        ' early exit reports -1.
        SetXML20722 = -1

        '初期化
        xmlItemNode = Nothing

        'XMLドキュメント構造＝ノード

        'メモ：ノード名に対する配列インデックス値は必要ならば定数設定します

        strSrcFileName = My.Application.Info.DirectoryPath & "\XML\495000020722030523.xml"

        ' All later work targets this _01 copy; the template named by strSrcFileName is only read
        ' by the copy.
        FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\495000020722030523_01.xml")

        'XML読込 XMLファイルの読込み

        strDstFileName = My.Application.Info.DirectoryPath & "\XML\495000020722030523_01.xml"
        ' The base node here is DataRoot itself, so the child element name has to come from
        ' strWorkHead below. A load failure logs -42 and ends the method before any item is
        ' written.
        intRetCod = XMLLoad(strDstFileName, "DataRoot", xmlDoc, xmlItemNode)
        If intRetCod <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '上記項目以外（動的にノード作成）

        'XMLファイルへの書込み
        '========================================================================================

        strWorkHead = "A-330394-001_1/"

        '届書等一括送信一覧表
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        '識別情報
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strWorkHead & "識別情報x提出元ID", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strWorkHead & "識別情報x通番", xmlItemNode)

        '作成年月日
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strWorkHead & "作成年月日/年", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strWorkHead & "作成年月日/月", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strWorkHead & "作成年月日/日", xmlItemNode)

        '事業所整理記号
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strWorkHead & "事業所整理記号x都道府県コード", xmlItemNode)
        ' Write order here goes by item, not by cell index: cell 38 was written just above, ahead
        ' of cells 8 and 9.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strWorkHead & "事業所整理記号x郡市区記号", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strWorkHead & "事業所整理記号x事業所記号", xmlItemNode)
        '事業所番号
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strWorkHead & "事業所番号", xmlItemNode)

        '届書総件数
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strWorkHead & "届書総件数x資格取得届70歳以上被用者該当届", xmlItemNode)
        ' Cell 35 comes between cells 11 and 12. Cell 13 is not written by this method.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strWorkHead & "届書数x被扶養者異動国年3号被保険者関係届", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strWorkHead & "届書数x資格喪失届70歳以上被用者不該当届", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strWorkHead & "届書数x月額変更届70歳以上被用者月額変更届", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strWorkHead & "届書数x算定基礎届70歳以上被用者算定基礎届", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strWorkHead & "届書数x賞与支払届70歳以上被用者賞与支払届", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strWorkHead & "届書総件数x届書合計", xmlItemNode)

        ' The two 国年 count items take cells 36 and 37. They are separate from the 届書合計 total taken
        ' from cell 17.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strWorkHead & "届書総件数x国年x国民年金第3号被保険者関係届", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strWorkHead & "届書総件数x国年x届書合計", xmlItemNode)

        '備考
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strWorkHead & "備考", xmlItemNode)
        '事業所所在地
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strWorkHead & "事業所所在地x郵便番号x親番号", xmlItemNode)
        ' Every value is trimmed before writing, so a cell of only spaces becomes an empty item
        ' value rather than a string of blanks.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strWorkHead & "事業所所在地x郵便番号x子番号", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strWorkHead & "事業所所在地", xmlItemNode)
        '事業所名称
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strWorkHead & "事業所名称", xmlItemNode)
        '事業主氏名
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strWorkHead & "事業主氏名", xmlItemNode)
        '電話番号
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strWorkHead & "電話番号/市外局番", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strWorkHead & "電話番号/局番", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strWorkHead & "電話番号/番号", xmlItemNode)
        '提出年月日
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strWorkHead & "提出年月日/年", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strWorkHead & "提出年月日/月", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strWorkHead & "提出年月日/日", xmlItemNode)

        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strWorkHead & "社会保険労務士の提出代行者名", xmlItemNode)

        ' 通知書希望形式 comes from a single cell, 31, copied as trimmed text. The code does not check or
        ' map its value here.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strWorkHead & "通知書希望形式", xmlItemNode)

        '添付書類
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strWorkHead & "添付書類/郵送", xmlItemNode)
        ' The three 添付書類 items are filled independently from cells 32, 33 and 34.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strWorkHead & "添付書類/電子", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strWorkHead & "添付書類/なし", xmlItemNode)


        '========================================================================================

        If SetResult <> 0 Then
            ' All writes were attempted before this single check; any nonzero sum discards the
            ' document unsaved, logs -40 and returns -1.
            Call ErrLogMake(-40, intSinseiNum, "")

            xmlItemNode = Nothing
            xmlDoc = Nothing

            Exit Function
        End If

        'XMLファイルの保存
        intRetCod = XMLSave(strDstFileName, xmlDoc)
        ' Saving replaces the _01 working copy on disk. A failure logs -46, and the set folder and
        ' strSinseiUnit are left untouched.
        If intRetCod <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")

            xmlItemNode = Nothing
            xmlDoc = Nothing

            Exit Function
        End If

        'ファイルの移動とファイル名の設定
        strDstPathName = GetFileName(strDstFileName)
        ' The set number passed is one-based: intSinSetNum 2 files into set 3, matching the "3
        ' セット目" log text below. A failure logs -41.
        intRetCod = AppointSetFolder(strDstFileName, intSinSetNum + 1, strDstPathName)
        If intRetCod <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")

            xmlItemNode = Nothing
            xmlDoc = Nothing

            Exit Function
        End If
        ' Set only after a successful save and placement, so strSinseiFileName never names a file
        ' whose placement failed in this method.
        strSinseiUnit.strSinseiFileName = strDstPathName

        '作成成功ログ
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        '後処理
        xmlItemNode = Nothing
        ' Released here as on every error path. The success code is assigned afterwards.
        xmlDoc = Nothing

        SetXML20722 = 0
        Exit Function

    End Function
End Module
