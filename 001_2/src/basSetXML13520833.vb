''' <summary>
''' Builds one application XML file from one parsed input record by filling in a fixed template.
''' SetXML13520833 copies the template to a working file, loads that copy, writes trimmed cell
''' values into named elements under one record path, saves the copy, moves it into the folder for
''' the current set, and reports the resulting file name through strSinseiUnit. Each stage runs only
''' if the stage before it returned 0. Any failure logs its own error code and leaves the function
''' result at -1.
''' </summary>
Module basSetXML13520833
    '******************************************************************************
    '　機能：ファイルより読込んだデータを、XML内の該当箇所に設定する
    '　引数：strFileLineData	：IN   ファイルより読込んだデータ
    '　　　　intSinSetNum	：IN   申請書セット数
    '　　　　strSinseiUnit	：OUT  申請書１件分のデータ
    '　戻値：0:正常　0以外:異常
    '******************************************************************************
    Private Const FileID As String = "495013520833030634"
    ''' <summary>
    ''' Returns 0 only when the load, every field write, the save and the move all succeed.
    ''' strSinseiUnit.strSinseiFileName is assigned only on that success path. intSinSetNum is
    ''' treated as zero-based and is incremented wherever it is used as a set number.
    ''' </summary>
    Public Function SetXML13520833(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' XMLLoad fills this DOM and binds objRoot to it. Both references are released at the end
        ' label.
        Dim a_objDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objRoot As MSXML2.IXMLDOMNode = Nothing

        Dim intRet As Short

        ' Starts at 0 and adds up the return value of every SetXMLItemWrite call. Any nonzero
        ' total after the last write rejects the whole record.
        Dim lngRet As Short

        Dim strBeforeXmlFile As String
        Dim strAfterXmlFile As String

        Dim strRecordName As String

        Dim a_strDatIMS As String

        ' Preset to failure, so every early exit and every jump to the end label returns -1. Only
        ' the full success path overwrites it with 0.
        SetXML13520833 = -1

        strBeforeXmlFile = My.Application.Info.DirectoryPath & "\XML\495013520833030634.xml"
        ' The template in the application's XML folder is never edited. All changes go to the _01
        ' copy, and that copy's path is used for the load, the save and the move.
        FileCopy(strBeforeXmlFile, My.Application.Info.DirectoryPath & "\XML\495013520833030634_01.xml")
        strAfterXmlFile = My.Application.Info.DirectoryPath & "\XML\495013520833030634_01.xml"
        ' The "DataRoot" argument names the root that the loader binds to objRoot. Every later
        ' element path is resolved relative to that node.
        intRet = basXMLAccess.XMLLoad(strAfterXmlFile, "DataRoot", a_objDom, objRoot)
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            ' Leaves before the release label, so nothing else runs. The result is already -1.
            Exit Function
        End If

        ' Every element path below starts with this prefix. For example, cell 5 is written to
        ' "A-330450-001_1/作成年月日/年".
        strRecordName = "A-330450-001_1/"

        '識別情報　提出元ID
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strRecordName & "識別情報x提出元ID", objRoot)

        '識別情報　通番
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strRecordName & "識別情報x通番", objRoot)

        '作成年月日　年、月、日	********************************************

        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strRecordName & "作成年月日/年", objRoot)
        ' Each value is trimmed before it is written, so a cell holding only spaces is written as
        ' an empty string.
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strRecordName & "作成年月日/月", objRoot)
        ' From here on the cells are not read in index order. Cell 38 feeds the prefecture code,
        ' cells 35 to 37 feed the later count fields, and cell 13 is never read.
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strRecordName & "作成年月日/日", objRoot)

        '事業所整理記号	都道府県コード
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strRecordName & "事業所整理記号x都道府県コード", objRoot)
        '郡市区記号
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strRecordName & "事業所整理記号x郡市区記号", objRoot)
        '事業所記号
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strRecordName & "事業所整理記号x事業所記号", objRoot)

        '事業所番号
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strRecordName & "事業所番号", objRoot)

        '届書総件数	資格取得届・70歳以上被用者該当届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strRecordName & "届書総件数x資格取得届70歳以上被用者該当届", objRoot)

        '届書数	被扶養者異動届・国民年金第3号被保険者関係届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strRecordName & "届書数x被扶養者異動国年3号被保険者関係届", objRoot)


        '資格喪失届・70歳以上被用者不該当届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strRecordName & "届書数x資格喪失届70歳以上被用者不該当届", objRoot)

        '月額変更届・70歳以上被用者月額変更届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strRecordName & "届書数x月額変更届70歳以上被用者月額変更届", objRoot)

        '算定基礎届・70歳以上被用者算定基礎届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strRecordName & "届書数x算定基礎届70歳以上被用者算定基礎届", objRoot)

        '賞与支払届・70歳以上被用者賞与支払届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strRecordName & "届書数x賞与支払届70歳以上被用者賞与支払届", objRoot)

        '届書合計
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strRecordName & "届書総件数x届書合計", objRoot)

        '国民年金	国民年金第3号被保険者関係届
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strRecordName & "届書総件数x国年x国民年金第3号被保険者関係届", objRoot)

        '国民年金	届書合計
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strRecordName & "届書総件数x国年x届書合計", objRoot)


        '備考
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strRecordName & "備考", objRoot)

        '事業所所在地	郵便番号	親番号
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strRecordName & "事業所所在地x郵便番号x親番号", objRoot)
        '子番号
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strRecordName & "事業所所在地x郵便番号x子番号", objRoot)
        '事業所所在地
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strRecordName & "事業所所在地", objRoot)

        '事業所名称
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strRecordName & "事業所名称", objRoot)

        '事業主氏名
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strRecordName & "事業主氏名", objRoot)

        '電話番号	市外局番
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strRecordName & "電話番号/市外局番", objRoot)
        '局番
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strRecordName & "電話番号/局番", objRoot)
        '番号
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strRecordName & "電話番号/番号", objRoot)


        '提出年月日	年
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strRecordName & "提出年月日/年", objRoot)
        '月
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strRecordName & "提出年月日/月", objRoot)
        '日
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strRecordName & "提出年月日/日", objRoot)


        '社会保険労務士の提出代行者名
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strRecordName & "社会保険労務士の提出代行者名", objRoot)

        '通知書希望形式
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strRecordName & "通知書希望形式", objRoot)

        '添付書類	郵送
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strRecordName & "添付書類/郵送", objRoot)

        '電子
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strRecordName & "添付書類/電子", objRoot)

        'なし
        lngRet = lngRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strRecordName & "添付書類/なし", objRoot)

        ' Checked only once all the writes are done, so one failing field does not stop the
        ' remaining writes. The record is still rejected and the file is not saved.
        If lngRet <> 0 Then
            ' Code -40 marks write failures. It is separate from -42 for the load, -46 for the
            ' save and -41 for the move, and the jump keeps the result at -1.
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            '２０１４年度 一括　電子申請(平成30年3月から)対応 BEGIN
            'XMLのセーブは行わず終了とする
            '２０１４年度 一括　電子申請(平成30年3月から)対応 END
            GoTo SetXML13520833_Err
        End If

        'Dom と Rootをファイル出力
        intRet = basXMLAccess.XMLSave(strAfterXmlFile, a_objDom)
        ' The save overwrites the _01 working copy with the filled DOM. A failure here skips the
        ' move and leaves strSinseiUnit unchanged.
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            '２０１４年度 一括　電子申請(平成30年3月から)対応 BEGIN
            'XMLのセーブは行わず終了とする
            '２０１４年度 一括　電子申請(平成30年3月から)対応 END
            GoTo SetXML13520833_Err
        End If

        'ファイル移動
        a_strDatIMS = basIkkatuRun.GetFileName(strAfterXmlFile)
        ' The set number passed is one-based: intSinSetNum 0 places the file in set 1.
        ' a_strDatIMS, taken from the working path, goes along with it as the file name.
        intRet = basIkkatuRun.AppointSetFolder(strAfterXmlFile, intSinSetNum + 1, a_strDatIMS)
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")

            '２０１４年度 一括　電子申請(平成30年3月から)対応 BEGIN
            'XMLのセーブは行わず終了とする
            '２０１４年度 一括　電子申請(平成30年3月から)対応 END
            GoTo SetXML13520833_Err
        End If

        '構造体へコピー
        strSinseiUnit.strSinseiFileName = a_strDatIMS

        ' Logs the same one-based number, so intSinSetNum 2 produces "3 セット目 申請書ファイル作成 完了!".
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Reached only after the load, all writes, the save and the move have each returned 0.
        SetXML13520833 = 0

' Both the success path and every GoTo pass through this label, so the COM references are released
' on either outcome.
SetXML13520833_Err:
        'エラー発生
        objRoot = Nothing
        a_objDom = Nothing

    End Function
End Module
