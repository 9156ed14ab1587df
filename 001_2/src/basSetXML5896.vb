''' <summary>
''' Fills one application XML document from one row of input cells and places the finished file into
''' the folder for the current set. SetXML5896 copies a fixed template in the application's XML
''' folder to a working file, loads that copy and locates the form's data node, then writes each
''' nonblank cell from index 3 to 43 into its own named item under that node through XMLItemWrite.
''' Only if every write and the save succeed is the file handed to AppointSetFolder and its name
''' returned through strSinseiUnit. Each failing stage logs its own code through ErrLogMake and the
''' function returns -1; full success returns 0.
''' </summary>
Module basSetXML5896
    'プログラム概要    :XML ファイルへのデータの設定。
    '
    '                  :ＸＭＬファイルへの設定を行う。
    '                  :設定し保存後、指定フォルダに移動する。
    Public Function SetXML5896(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        'XML ファイル内容（登録）
        'intSinSetNum               :今セット処理している数
        'strSinseiUnit.strSinseiFile:移動後の申請書 FullPathName
        '
        Dim retTotal As Short
        ' ret holds the status of the most recent helper call, and every check below treats zero
        ' as success and any other value as failure.
        Dim ret As Short
        ' xmlRoot is the node found by XMLLoad's path, and every XMLItemWrite call receives it as
        ' the parent for its item, so all writes land under the same data node.
        Dim xmlRoot As MSXML2.IXMLDOMNode
        Dim j As Short
        Dim strWork As String
        Dim strXMLFileName As String
        Dim strSinseiFileName As String
        ' The same document instance is passed to XMLLoad and later to XMLSave, so edits made
        ' through xmlRoot are what gets saved.
        Dim xmlDom As New MSXML2.DOMDocument60

        'XML ルートノード設定
        xmlRoot = Nothing

        ' j doubles as the return value: it stays -1 on every failure path and is set to 0 only
        ' after the file has been placed in its folder.
        j = -1
        ' The template itself is only read and copied, never written, so it stays unchanged for
        ' the next call.
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\495000005896005593.xml"

        'ファイル作成
        FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & "\XML\495000005896005593_01.xml")
        ' The working file name is fixed, so every call reuses the same path; the copy must happen
        ' before the load because XMLLoad reads the copy, not the template.
        strSinseiFileName = My.Application.Info.DirectoryPath & "\XML\495000005896005593_01.xml"

        '指定された XML ファイルのロード
        ret = XMLLoad(strSinseiFileName, "DataRoot/G00006-A-360010-001_1", xmlDom, xmlRoot)
        ' On a load failure nothing has been written yet, so control jumps straight to the exit
        ' label, skipping the release steps, and returns -1.
        If ret <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            GoTo SetXML5896_Exit
        End If

        ' Trim makes whitespace-only cells count as blank; for example "  " trims to "" and is
        ' skipped, so the template's existing value for that item is left untouched. Each of cells
        ' 3 through 43 maps to exactly one item name, and cells below 3 are not read here.
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(3), "標題x健康保険", xmlRoot)
            ' retTotal starts at 0 as a Short default and adds each write status; if every write
            ' returns 0 the total stays 0, while a write returning 1 makes it nonzero.
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(4), "標題x厚生年金保険", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(5), "事業所所在地x郵便番号x親番号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(6), "事業所所在地x郵便番号x子番号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(7), "事業所所在地", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所名称", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(9), "事業主氏名", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(10), "電話番号/市外局番", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(11), "電話番号/市内局番", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(12), "電話番号/加入者番号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(13), "社会保険労務士の提出代行者名", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(14), "提出年月日/年", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(15), "提出年月日/月", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(16), "提出年月日/日", xmlRoot)
            retTotal = retTotal + ret
        End If
        '事業所整理記号
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            ' The same pattern continues: the item name passed as the second argument is the only
            ' thing that differs between these blocks.
            ret = XMLItemWrite(strFileLineData.strFileCellData(17), "事業所整理記号x郡市区記号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(18), "事業所整理記号x記号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(19), "被保険者整理番号", xmlRoot)
            retTotal = retTotal + ret
        End If
        '氏名
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(20), "被保険者氏名", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(21), "年金手帳の基礎年金番号x課所符号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(22), "年金手帳の基礎年金番号x一連番号", xmlRoot)
            retTotal = retTotal + ret
        End If
        '被保険者生年月日
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            ' The birth date is written as four separate items, one per cell from 23 to 26, each
            ' skipped independently when blank.
            ret = XMLItemWrite(strFileLineData.strFileCellData(23), "生年月日/元号", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(24), "生年月日/年", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(25), "生年月日/月", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(26), "生年月日/日", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(27), "種別", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(28), "資格喪失年月日/年", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(29), "資格喪失年月日/月", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(30), "資格喪失年月日/日", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(31), "資格喪失原因", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(32), "標準報酬月額x健x船", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(33), "標準報酬月額x厚年", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(34), "被保険者証x被保険者用x回収区分", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(35), "被扶養者の有無", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(36), "被扶養者の有無x人数", xmlRoot)
            retTotal = retTotal + ret
        End If
        '備考
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(37), "備考", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(38), "添付書類/被保険者証", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(39), "添付書類/被扶養者証", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(40), "添付書類/遠隔地被扶養者証", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(41), "添付書類/その他名称", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(42), "添付書類/その他", xmlRoot)
            retTotal = retTotal + ret
        End If
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(43), "通知書希望形式", xmlRoot)
            retTotal = retTotal + ret
        End If

        ' All writes are attempted before this single check, so one failed item still lets the
        ' others run; a nonzero total stops before saving and logs code -40.
        If retTotal <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            GoTo SetXML5896_Err
        End If

        'XML 出力
        ret = XMLSave(strSinseiFileName, xmlDom)
        ' The save targets the working copy's path, overwriting the loaded content with the filled
        ' document; failure logs -46.
        If ret <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            GoTo SetXML5896_Err
        End If

        '夫々のフォルダに申請書を移動
        strWork = GetFileName(strSinseiFileName)

        ' The set index is passed plus one, matching the number shown in the completion log; for
        ' example intSinSetNum 0 passes 1 and logs "1 セット目". Failure logs -41.
        ret = AppointSetFolder(strSinseiFileName, intSinSetNum + 1, strWork)
        If ret <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            GoTo SetXML5896_Err
        End If

        ' This is reached only after placement succeeded, so the caller receives a file name only
        ' for a finished application, taken from strWork as it stands after AppointSetFolder.
        strSinseiUnit.strSinseiFileName = strWork
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 " & "申請書ファイル作成 完了!")

        ' The document references are released before the success return, and j is set to 0 only
        ' here.
        xmlRoot = Nothing
        xmlDom = Nothing
        j = 0
        Return j

' Write, save and placement failures arrive here; the document objects are released and control
' falls through to the exit with j still -1.
SetXML5896_Err:
        xmlRoot = Nothing
        xmlDom = Nothing

' Shared exit: a load failure arrives here directly, and all other failures fall through from the
' label above.
SetXML5896_Exit:
        Return j

    End Function

End Module
