' Fills one application XML file from a single input row and files it under the current set.
' SetXML20831 copies its own template to a working file, loads it with XMLLoad to obtain a cursor
' node, and writes each field through SetXMLItemWrite. It then saves with XMLSave and passes the
' file to AppointSetFolder. The stages share the document, the cursor and the working path, so
' they must run in this order. Each failing stage logs a distinct code and returns -1; success
' returns 0 and stores the file name in the caller's set record.
Option Strict Off
Option Explicit On
Module basSetXML20831
    ''' <summary>
    ''' Both paths below are derived from this name: the template adds .xml, the working copy adds
    ''' _01.xml, so repeated calls always reuse the same working file name.
    ''' </summary>
    Private Const FileID As String = "495000020831030634"

    ''' <summary>
    ''' The row arrives by reference but only its cells are read. intSinSetNum counts sets from
    ''' zero, as the plus one in filing and logging shows. strSinseiUnit is written only at the end
    ''' of a fully successful run.
    ''' </summary>
    Public Function SetXML20831( _
    ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, _
    ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit _
    ) As Short

        ' New gives XMLLoad an existing document object to load into; the cursor is empty until
        ' that load supplies the node all field paths hang from.
        Dim xmlNewDoc As New MSXML2.DOMDocument60
        Dim xmlNewNodeCursol As MSXML2.IXMLDOMNode
        Dim intRtn As Short
        Dim strFileName As String
        Dim strOrgFile As String
        Dim strNewFile As String
        Dim strSetNodeName As String
        ' Collects the return code of every field write; as a Short it begins at 0 and remains 0
        ' only if all writes report 0, which is what the check after the writes relies on.
        Dim intPrgress As Short

        xmlNewNodeCursol = Nothing
        ' Failure is the default result, so each early Exit Function returns -1 on its own; 0 is
        ' assigned only as the final statement.
        SetXML20831 = -1

        strOrgFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Copying first keeps the template unchanged, so every call begins from blank template
        ' content regardless of what an earlier set wrote.
        FileCopy(strOrgFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strNewFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XMLファイル読込処理
        intRtn = XMLLoad(strNewFile, "DataRoot", xmlNewDoc, xmlNewNodeCursol)
        ' A nonzero load result leaves no usable cursor, so the run ends here with code -42 and no
        ' field is written.
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Shared prefix for all field paths; item names are appended, and a slash within an item
        ' name such as 提出年月日/月 steps into a child element. Cells are read in template order rather
        ' than index order, e.g. cell 38 comes right after cell 7 and cells 36 and 37 after cell
        ' 17. Moving a write means moving its cell index with it.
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

        ' Writes never stop early, so all fields are tried and any nonzero total logs a single
        ' -40. The document has not been saved, so the working copy on disk still holds only
        ' template content.
        If intPrgress <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            xmlNewNodeCursol = Nothing
            xmlNewDoc = Nothing
            Exit Function
        End If

        'XMLファイル上書き保存
        intRtn = XMLSave(strNewFile, xmlNewDoc)
        ' XMLSave replaces the working copy with the filled document; a failure logs -46 and stops
        ' before the file reaches the set folder.
        If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            xmlNewNodeCursol = Nothing
            xmlNewDoc = Nothing
            Exit Function
        End If

        strFileName = GetFileName(strNewFile)
        ' AppointSetFolder counts sets from one, so intSinSetNum 1 is filed as set 2. The Integer
        ' literal widens the sum, which CShort narrows back to Short. A nonzero result logs -41.
        intRtn = AppointSetFolder(strNewFile, CShort(intSinSetNum + 1), strFileName)
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            xmlNewNodeCursol = Nothing
            xmlNewDoc = Nothing
            Exit Function
        End If

        ' Placed after every fallible step so the caller's record only ever names a file that was
        ' loaded, filled, saved and filed.
        strSinseiUnit.strSinseiFileName = strFileName

        ' Logged with the one-based set number, e.g. intSinSetNum 0 prints as set 1.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' Drop the COM references on success too, matching the cleanup on the failure paths after
        ' the load.
        xmlNewNodeCursol = Nothing
        xmlNewDoc = Nothing

        ' Only this line turns the preset -1 into success.
        SetXML20831 = 0

    End Function

End Module
