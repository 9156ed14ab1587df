' Fills the cover-form XML for one set from cells 3 to 38 of one input line. The template named by
' FileID is copied to a fixed working file and loaded at "DataRoot". Every item path is then
' prefixed with "A-330450-001_1/", and the file is saved and passed to AppointSetFolder. The steps
' run in strict order, and the first failure logs its own code (-42 load, -40 items, -46 save, -41
' filing) and returns -1. On success the filed name goes into strSinseiUnit.strSinseiFileName.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20828
    ''' <summary>
    ''' Identifies both the template (&lt;app dir&gt;\XML\&lt;FileID&gt;.xml) and its working copy
    ''' (&lt;FileID&gt;_01.xml).
    ''' </summary>
    Const FileID As String = "495000020828030634"

    ''' <summary>
    ''' Returns 0 on full success and -1 otherwise. It writes to the strSinseiFileName field of an
    ''' ikkatuSinFileUnit, not to the temp-file array used by the per-person forms.
    ''' </summary>
    Function SetXML20828(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        Dim strSeq As Short
        Dim objDOMDocumentOld As DOMDocument60
        Dim objDOMNodeSinsei As IXMLDOMNode
        Dim tmpStrCopyFrom As String
        Dim rtn As Short
        Dim tmpName As String
        Dim Ret20 As Short
        Dim tmpSrcFileName As String
        Dim tmpFileName As String
        Dim tmpXMLFile As String

        ' Starts at failure so that every early jump to SetXML20828_END returns -1. It is set to 0
        ' only after filing succeeds.
        Ret20 = -1
        objDOMDocumentOld = New DOMDocument60Class
        objDOMNodeSinsei = Nothing

        '申請書様式XMLファイルを複製
        '=========================================================================
        tmpSrcFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Writing into a copy leaves the template unchanged for later calls. The copy has a fixed
        ' name, so each call reuses the same working path.
        FileCopy(tmpSrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        tmpXMLFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XMLファイルのロード＆オープン
        '=========================================================================
        rtn = XMLLoad(tmpXMLFile, "DataRoot", objDOMDocumentOld, objDOMNodeSinsei)
        ' Loaded at the root, not at the form node, so each item path below must carry the
        ' form-node prefix held in tmpName.
        If rtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            GoTo SetXML20828_END
        End If

        ' Accumulates SetXMLItemWrite results across all items. It is tested only once, after the
        ' last item, so every item is attempted even when an earlier one fails.
        strSeq = 0

        ' Prefix for every item path. For example, tmpName & "事業主氏名" becomes
        ' "A-330450-001_1/事業主氏名", resolved under DataRoot.
        tmpName = "A-330450-001_1/"
        'A-330450-001_1/ 配下
        'XMLファイルに書き込み
        '_______________________________________________________________________________________________
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), tmpName & "識別情報x提出元ID", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), tmpName & "識別情報x通番", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), tmpName & "作成年月日/年", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), tmpName & "作成年月日/月", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), tmpName & "作成年月日/日", objDOMNodeSinsei)
        ' Cell 38 is written out of cell order, here for the first part of the office code. Cells
        ' 8 to 10 then give the remaining parts and the office number.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), tmpName & "事業所整理記号x都道府県コード", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), tmpName & "事業所整理記号x郡市区記号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), tmpName & "事業所整理記号x事業所記号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), tmpName & "事業所番号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), tmpName & "届書総件数x資格取得届70歳以上被用者該当届", objDOMNodeSinsei)
        ' Cell 35 is placed between cells 11 and 12, so this item order, not cell order, decides
        ' which cell feeds which element.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), tmpName & "届書数x被扶養者異動国年3号被保険者関係届", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), tmpName & "届書数x資格喪失届70歳以上被用者不該当届", objDOMNodeSinsei)
        ' Cell 13 is not read by this form; the count items jump from cell 12 to cell 14.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), tmpName & "届書数x月額変更届70歳以上被用者月額変更届", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), tmpName & "届書数x算定基礎届70歳以上被用者算定基礎届", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), tmpName & "届書数x賞与支払届70歳以上被用者賞与支払届", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), tmpName & "届書総件数x届書合計", objDOMNodeSinsei)
        ' Cells 36 and 37 fill the two national-pension count items. Cell 38 was already used
        ' above, so cells 3 to 38 are all consumed except 13.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), tmpName & "届書総件数x国年x国民年金第3号被保険者関係届", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), tmpName & "届書総件数x国年x届書合計", objDOMNodeSinsei)
        ' From here cells 18 to 34 map one-to-one in order: remarks, address parts, names, phone
        ' parts, submission date, agent, notice format and the three attachment flags.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), tmpName & "備考", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), tmpName & "事業所所在地x郵便番号x親番号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), tmpName & "事業所所在地x郵便番号x子番号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), tmpName & "事業所所在地", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), tmpName & "事業所名称", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), tmpName & "事業主氏名", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), tmpName & "電話番号/市外局番", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), tmpName & "電話番号/局番", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), tmpName & "電話番号/番号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), tmpName & "提出年月日/年", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), tmpName & "提出年月日/月", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), tmpName & "提出年月日/日", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), tmpName & "社会保険労務士の提出代行者名", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), tmpName & "通知書希望形式", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), tmpName & "添付書類/郵送", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), tmpName & "添付書類/電子", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), tmpName & "添付書類/なし", objDOMNodeSinsei)

        ' A nonzero sum logs -40 and skips the save, so nothing written in memory reaches the
        ' working file.
        If strSeq <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            GoTo SetXML20828_END
        End If

        'XMLファイルの上書き保存
        '_______________________________________________________________________________________________
        rtn = XMLSave(tmpXMLFile, objDOMDocumentOld)
        ' XMLSave overwrites the working copy; failure logs -46 and stops before filing.
        If rtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            GoTo SetXML20828_END
        End If

        '保存先パスを設定する
        '_______________________________________________________________________________________________
        tmpFileName = GetFileName(tmpXMLFile)
        ' Converts the zero-based intSinSetNum to a one-based set number; for example, 2 becomes
        ' set 3. The same +1 is used in the completion log line.
        rtn = AppointSetFolder(tmpXMLFile, (intSinSetNum + 1), tmpFileName)
        If rtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            GoTo SetXML20828_END
        End If
        ' Stored only after filing returned 0.
        strSinseiUnit.strSinseiFileName = tmpFileName

        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Reached only after load, all item writes, save and filing succeeded.
        Ret20 = 0

SetXML20828_END:
        ' Runs on every exit path and drops the node and document references before the result is
        ' returned.
        objDOMNodeSinsei = Nothing
        objDOMDocumentOld = Nothing
        SetXML20828 = Ret20

    End Function

End Module
