''' <summary>
''' Fills one form XML from a single list row. A fixed template in the application's XML folder is
''' copied to a working file, loaded at its DataRoot node, and given 35 trimmed cells of
''' strFileLineData at item paths under one shared prefix. The summed write status is checked only
''' after all writes, and then gates the save, the copy into the numbered set folder and the file
''' name stored in strSinseiUnit. Each stage that fails logs a distinct code via ErrLogMake with
''' basIkkatuRun.intSinseiNum and returns -1; reaching the end returns 0.
''' </summary>
Module basSetXML20650
    Const FileID As String = "495000020650030300"

    '********************************************************************************
    '   機能：一覧データを基に、届書xml 1情報を作成
    ' 　引数：[I/ ]T_FileData  strFileLineData  :一覧データ情報
    '       ：[I/ ]Short       intSinSetNum     :申請書データセット数
    '       ：[I/O]T_SinseiUnit strSinseiUnit   :申請書ユニットデータ
    ' 返り値：[ /O]0==正常、-1==異常
    '********************************************************************************
    Public Function SetXML20650(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short


        ' The template is only a copy source; edits go to a working file with a fixed name, so
        ' each call overwrites the same working copy in effect, and the per-set folder copy keeps
        ' each result.
        Dim strModelFileName As String      ' 申請書の雛型ファイル  
        Dim strSinseiFileName As String     ' 作成申請書ファイル名
        Dim strLoadFileName As String       ' 読込ファイル名
        Dim strItemName As String           ' ｘｐａｔｈ内のアイテム(マシンに依存)

        Dim result As Short


        Dim shtErrFlg As Short


        Dim cDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim cNode As MSXML2.IXMLDOMNode = Nothing

        ' Failure is the default, so the early Exit Function and each GoTo ErrEnd return -1
        ' without setting it again.
        SetXML20650 = -1

        strModelFileName = My.Application.Info.DirectoryPath & "\XML\495000020650030300.xml"
        ' FileCopy has no error handling around it, so a missing template surfaces as an exception
        ' in the caller instead of a -1 return.
        FileCopy(strModelFileName, My.Application.Info.DirectoryPath & "\XML\495000020650030300_01.xml")
        strLoadFileName = My.Application.Info.DirectoryPath & "\XML\495000020650030300_01.xml"

        ' ｘｍｌファイルロード
        result = XMLLoad(strLoadFileName, "DataRoot", cDom, cNode)
        ' A failed load logs -42 and exits directly, skipping the reference releases at ErrEnd.
        If (result <> 0) Then
            ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        ' Every path below is this prefix followed by the item name; '/' marks nested parts such
        ' as 電話番号/局番.
        strItemName = "A-330371-001_1/"

        ' shtErrFlg begins at the Short default of 0 and only sums return values, so a failed
        ' write does not stop the ones after it; the total is judged once at the end.
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strItemName & "識別情報x提出元ID", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strItemName & "識別情報x通番", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strItemName & "作成年月日/年", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strItemName & "作成年月日/月", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strItemName & "作成年月日/日", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strItemName & "事業所整理記号x都道府県コード", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strItemName & "事業所整理記号x郡市区記号", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strItemName & "事業所整理記号x事業所記号", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strItemName & "事業所番号", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strItemName & "届書総件数x資格取得届70歳以上被用者該当届", cNode)
        ' Write order and cell order differ: cell 38 is written fourth, cells 35 to 37 are mixed
        ' into the count items, and cell 13 is never read, so column changes need matching per
        ' entry.
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strItemName & "届書数x被扶養者異動国年3号被保険者関係届", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strItemName & "届書数x資格喪失届70歳以上被用者不該当届", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strItemName & "届書数x月額変更届70歳以上被用者月額変更届", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strItemName & "届書数x算定基礎届70歳以上被用者算定基礎届", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strItemName & "届書数x賞与支払届70歳以上被用者賞与支払届", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strItemName & "届書総件数x届書合計", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strItemName & "届書総件数x国年x国民年金第3号被保険者関係届", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strItemName & "届書総件数x国年x届書合計", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strItemName & "備考", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strItemName & "事業所所在地x郵便番号x親番号", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strItemName & "事業所所在地x郵便番号x子番号", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strItemName & "事業所所在地", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strItemName & "事業所名称", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strItemName & "事業主氏名", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strItemName & "電話番号/市外局番", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strItemName & "電話番号/局番", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strItemName & "電話番号/番号", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strItemName & "提出年月日/年", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strItemName & "提出年月日/月", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strItemName & "提出年月日/日", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strItemName & "社会保険労務士の提出代行者名", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strItemName & "通知書希望形式", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strItemName & "添付書類/郵送", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strItemName & "添付書類/電子", cNode)
        shtErrFlg = shtErrFlg + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strItemName & "添付書類/なし", cNode)

        ' For example, 34 writes returning 0 and one returning a nonzero value leave that value as
        ' the sum; it is logged as -40 and nothing is saved or copied.
        If (shtErrFlg <> 0) Then
            ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            GoTo ErrEnd
        End If

        ' 変更内容のXMLファイルを上書きする
        result = XMLSave(strLoadFileName, cDom)
        If (result <> 0) Then
            ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            GoTo ErrEnd
        End If

        ' 作成した申請書XMLを各セットフォルダへコピー
        strSinseiFileName = basIkkatuRun.GetFileName(strLoadFileName)   ' XMLファイル名の取得

        ' 申請書セットフォルダがあればコピー無ければフォルダ作成後コピー
        result = basIkkatuRun.AppointSetFolder(strLoadFileName, intSinSetNum + 1, strSinseiFileName)
        ' intSinSetNum + 1 is the set number, so 0 selects set folder 1 and the log text 1 セット目; a
        ' copy failure is logged as -41.
        If (result <> 0) Then
            ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            GoTo ErrEnd
        End If
        ' Because strSinseiUnit is ByRef, the caller receives this name only after a successful
        ' copy; otherwise the field is left as passed in.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        '---ＧＳログ出力
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
        SetXML20650 = 0
' Success and the write, save and copy failures all pass through here, releasing the DOM
' references after any successful load.
ErrEnd:
        cNode = Nothing
        cDom = Nothing
    End Function
End Module
