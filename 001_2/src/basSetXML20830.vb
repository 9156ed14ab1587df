' Turns one input row into a finished application XML file for one set. SetXML20830 copies a fixed
' template to a working file and loads it through XMLLoad to get a cursor node. It then writes
' each field from the row's cells through SetXMLItemWrite, saves with XMLSave and hands the file
' to AppointSetFolder. Each stage works on what the previous one produced, so the order cannot
' change. A failing stage logs its own code through ErrLogMake and returns -1; only a full run
' returns 0 and records the file name for the caller.
Option Strict Off
Option Explicit On
Module basSetXML20830
    ''' <summary>
    ''' Base name shared by the template and its working copy: the template is FileID plus .xml and
    ''' the copy is FileID plus _01.xml, both in the XML folder, so the copy has the same name on
    ''' every call.
    ''' </summary>
    Private Const FileID As String = "495000020830030634"

    ''' <summary>
    ''' strFileLineData supplies cell values by index. intSinSetNum is treated as a zero-based set
    ''' index, since one is added wherever the set is filed or logged. strSinseiUnit changes only
    ''' when the whole run succeeds.
    ''' </summary>
    Public Function SetXML20830( _
    ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, _
    ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit _
    ) As Short

        ' Created with New so XMLLoad has a live document to load into; the cursor comes from that
        ' load and is the base every later field path is resolved from.
        Dim xmlNewDoc As New MSXML2.DOMDocument60
        Dim xmlNewNodeCursol As MSXML2.IXMLDOMNode
        Dim intRtn As Short
        Dim strFileName As String
        Dim strOrgFile As String
        Dim strNewFile As String
        Dim strSetNodeName As String
        ' Running total of SetXMLItemWrite return codes; a Short starts at 0, so when every write
        ' returns 0 the total is still 0 at the single check after the last write.
        Dim intPrgress As Short

        xmlNewNodeCursol = Nothing
        ' Preset to the failure value so every Exit Function below returns -1 without assigning it
        ' again; the last statement is the only place 0 is set.
        SetXML20830 = -1

        strOrgFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Fields are written into a copy, never the template, so each call starts from the
        ' unfilled template and the template stays reusable for the next set.
        FileCopy(strOrgFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strNewFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XMLファイル読込処理
        intRtn = XMLLoad(strNewFile, "DataRoot", xmlNewDoc, xmlNewNodeCursol)
        ' Without a loaded document there is no cursor to write against, so a nonzero load result
        ' stops here with code -42 before any field is touched.
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Prefix for every field path below; a slash inside an item name, as in 作成年月日/年, goes one
        ' element deeper. Writes follow the template's element order, not cell order, so indices
        ' jump: cell 38 follows cell 7, and cell 35 follows cell 11. Keep each cell index paired
        ' with its path when editing.
        strSetNodeName = "A-330450-001_1/"

        '識別情報x提出元ID
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), _
                                           strSetNodeName & "識別情報x提出元ID", _
                                           xmlNewNodeCursol)
        '識別情報x通番
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), _
                                           strSetNodeName & "識別情報x通番", _
                                           xmlNewNodeCursol)
        '作成年月日/年
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), _
                                           strSetNodeName & "作成年月日/年", _
                                           xmlNewNodeCursol)
        '作成年月日/月
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), _
                                           strSetNodeName & "作成年月日/月", _
                                           xmlNewNodeCursol)
        '作成年月日/日
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), _
                                           strSetNodeName & "作成年月日/日", _
                                           xmlNewNodeCursol)
        '事業所整理記号x都道府県コード
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), _
                                           strSetNodeName & "事業所整理記号x都道府県コード", _
                                           xmlNewNodeCursol)
        '事業所整理記号x郡市区記号
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), _
                                           strSetNodeName & "事業所整理記号x郡市区記号", _
                                           xmlNewNodeCursol)
        '事業所整理記号x事業所記号
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), _
                                           strSetNodeName & "事業所整理記号x事業所記号", _
                                           xmlNewNodeCursol)
        '事業所番号
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), _
                                           strSetNodeName & "事業所番号", _
                                           xmlNewNodeCursol)
        '届書総件数x資格取得届70歳以上被用者該当届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), _
                                           strSetNodeName & "届書総件数x資格取得届70歳以上被用者該当届", _
                                           xmlNewNodeCursol)
        '届書数x被扶養者異動国年3号被保険者関係届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), _
                                           strSetNodeName & "届書数x被扶養者異動国年3号被保険者関係届", _
                                           xmlNewNodeCursol)
        '届書数x資格喪失届70歳以上被用者不該当届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), _
                                           strSetNodeName & "届書数x資格喪失届70歳以上被用者不該当届", _
                                           xmlNewNodeCursol)
        '届書数x月額変更届70歳以上被用者月額変更届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), _
                                           strSetNodeName & "届書数x月額変更届70歳以上被用者月額変更届", _
                                           xmlNewNodeCursol)
        '届書数x算定基礎届70歳以上被用者算定基礎届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), _
                                           strSetNodeName & "届書数x算定基礎届70歳以上被用者算定基礎届", _
                                           xmlNewNodeCursol)
        '届書数x賞与支払届70歳以上被用者賞与支払届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), _
                                           strSetNodeName & "届書数x賞与支払届70歳以上被用者賞与支払届", _
                                           xmlNewNodeCursol)
        '届書総件数x届書合計
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), _
                                           strSetNodeName & "届書総件数x届書合計", _
                                           xmlNewNodeCursol)
        '届書総件数x国年x国民年金第3号被保険者関係届
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), _
                                           strSetNodeName & "届書総件数x国年x国民年金第3号被保険者関係届", _
                                           xmlNewNodeCursol)
        '届書総件数x国年x届書合計
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), _
                                           strSetNodeName & "届書総件数x国年x届書合計", _
                                           xmlNewNodeCursol)

        '備考
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), _
                                           strSetNodeName & "備考", _
                                           xmlNewNodeCursol)
        '事業所所在地x郵便番号x親番号
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), _
                                           strSetNodeName & "事業所所在地x郵便番号x親番号", _
                                           xmlNewNodeCursol)
        '事業所所在地x郵便番号x子番号
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), _
                                           strSetNodeName & "事業所所在地x郵便番号x子番号", _
                                           xmlNewNodeCursol)
        '事業所所在地
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), _
                                           strSetNodeName & "事業所所在地", _
                                           xmlNewNodeCursol)
        '事業所名称
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), _
                                           strSetNodeName & "事業所名称", _
                                           xmlNewNodeCursol)
        '事業主氏名
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), _
                                           strSetNodeName & "事業主氏名", _
                                           xmlNewNodeCursol)
        '電話番号/市外局番
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), _
                                           strSetNodeName & "電話番号/市外局番", _
                                           xmlNewNodeCursol)
        '電話番号/局番
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), _
                                           strSetNodeName & "電話番号/局番", _
                                           xmlNewNodeCursol)
        '電話番号/番号
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), _
                                           strSetNodeName & "電話番号/番号", _
                                           xmlNewNodeCursol)
        '提出年月日/年
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), _
                                           strSetNodeName & "提出年月日/年", _
                                           xmlNewNodeCursol)
        '提出年月日/月
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), _
                                           strSetNodeName & "提出年月日/月", _
                                           xmlNewNodeCursol)
        '提出年月日/日
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), _
                                           strSetNodeName & "提出年月日/日", _
                                           xmlNewNodeCursol)
        '社会保険労務士の提出代行者名
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), _
                                           strSetNodeName & "社会保険労務士の提出代行者名", _
                                           xmlNewNodeCursol)
        '通知書希望形式
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), _
                                           strSetNodeName & "通知書希望形式", _
                                           xmlNewNodeCursol)
        '添付書類/郵送
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), _
                                           strSetNodeName & "添付書類/郵送", _
                                           xmlNewNodeCursol)
        '添付書類/電子
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), _
                                           strSetNodeName & "添付書類/電子", _
                                           xmlNewNodeCursol)
        '添付書類/なし
        intPrgress += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), _
                                           strSetNodeName & "添付書類/なし", _
                                           xmlNewNodeCursol)

        ' All writes run before this one check, so every field is attempted even after an earlier
        ' failure and a single -40 is logged for the row. Nothing is saved yet, so the working
        ' copy still holds only template content.
        If intPrgress <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            xmlNewNodeCursol = Nothing
            xmlNewDoc = Nothing
            Exit Function
        End If


        'XMLファイル上書き保存
        intRtn = XMLSave(strNewFile, xmlNewDoc)

        ' XMLSave writes the filled document over the working copy; if it fails, code -46 is
        ' logged and the file is not passed on to the set folder.
        If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            xmlNewNodeCursol = Nothing
            xmlNewDoc = Nothing
            Exit Function
        End If

        strFileName = GetFileName(strNewFile)
        ' The folder step takes a one-based set number: intSinSetNum 0 files into set 1. Adding
        ' the Integer literal 1 widens the sum to Integer, so CShort brings it back to Short. A
        ' nonzero result logs -41.
        intRtn = AppointSetFolder(strNewFile, CShort(intSinSetNum + 1), strFileName)
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            xmlNewNodeCursol = Nothing
            xmlNewDoc = Nothing
            Exit Function
        End If

        ' Reached only after load, writes, save and filing all succeeded, so the caller's record
        ' never names a file for a set that failed part way.
        strSinseiUnit.strSinseiFileName = strFileName

        ' The progress line uses the same one-based number, so intSinSetNum 2 is logged as set 3.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Release the COM document and node references on the success path, as each failure path
        ' after the load also does.
        xmlNewNodeCursol = Nothing
        xmlNewDoc = Nothing

        ' Sole success exit; any earlier return leaves the -1 set at the start.
        SetXML20830 = 0

    End Function

End Module
