' Fills the XML template XML/495000020647030300.xml from a single CSV row and files the result as
' set number intSinSetNum. A working copy with the _01 suffix is loaded at DataRoot.
' SetXMLItemWrite then writes 33 items under A-330371-001_1, taking its values from cells 3–38.
' XMLSave and AppointSetFolder follow, and the file name is stored in
' strSinseiUnit.strSinseiFileName. The cell-to-item mapping is identical to SetXML20648, which
' differs only in template ID and function name. Each failure path logs a distinct code and
' returns -1.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Module basSetXML20647
    '==============================================================================
    '   機能：申請書XMLセット
    '   引数：strFileLineData()   ：CSVファイル１行分データ
    '         intSinSetNum        ：処理中の申請書セット番号（ゼロベース）
    '   戻値：０　：　正常
    '       ：−１ ：　エラー
    '==============================================================================
    Private Const FileID As String = "495000020647030300"
    ''' <summary>
    ''' strFileLineData must contain cells 3 through 38; intSinSetNum is zero-based;
    ''' strSinseiUnit.strSinseiFileName is set only on full success.
    ''' </summary>
    Public Function SetXML20647(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        Dim objXmlDoc As New MSXML2.DOMDocument60      'XMLファイル
        Dim objXmlNode As MSXML2.IXMLDOMNode
        Dim intRetCode As Short            '関数リターンコード
        Dim strFileNameWithPass As String              'ファイル名（フルパス）
        Dim strTemp As String               '作業用
        Dim strWorkPath As String
        Dim intRet As Short
        Dim strFileName As String
        Dim intErrCode As Short

        objXmlNode = Nothing
        ' Preset to -1 so that any early exit reports failure; it becomes 0 only on the final
        ' line.
        SetXML20647 = -1

        'XMLファイルのコピー作成

        strFileNameWithPass = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Only the _01 copy is edited and saved, never the template, so each call starts again
        ' from the untouched template content.
        FileCopy(strFileNameWithPass, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        strWorkPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' The node returned is DataRoot itself, so each item path below has to carry the
        ' A-330371-001_1/ prefix held in strTemp.
        intRetCode = XMLLoad(strWorkPath, "DataRoot", objXmlDoc, objXmlNode)
        If intRetCode <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'XMLにタグをセット

        strTemp = "A-330371-001_1/"
        ' Write codes are summed and checked once after the last item, so every item is attempted
        ' even when an earlier one fails.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTemp & "識別情報x提出元ID", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTemp & "識別情報x通番", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTemp & "作成年月日/年", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTemp & "作成年月日/月", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTemp & "作成年月日/日", objXmlNode)
        ' The cell indices do not follow the item order: cell 38 feeds this first office-symbol
        ' item, while cells 8–12 feed the items that follow.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTemp & "事業所整理記号x都道府県コード", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTemp & "事業所整理記号x郡市区記号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTemp & "事業所整理記号x事業所記号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTemp & "事業所番号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTemp & "届書総件数x資格取得届70歳以上被用者該当届", objXmlNode)

        ' Cell 35 is placed between cells 11 and 12 in the write sequence, so new columns at the
        ' end of the row map into the middle of the form.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTemp & "届書数x被扶養者異動国年3号被保険者関係届", objXmlNode)

        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTemp & "届書数x資格喪失届70歳以上被用者不該当届", objXmlNode)
        ' The index jumps from 12 to 14 here; cells 14–17 then map in sequence.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTemp & "届書数x月額変更届70歳以上被用者月額変更届", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTemp & "届書数x算定基礎届70歳以上被用者算定基礎届", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTemp & "届書数x賞与支払届70歳以上被用者賞与支払届", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTemp & "届書総件数x届書合計", objXmlNode)

        ' Cells 36 and 37 come after cell 17 in the write order, then the mapping returns to cell
        ' 18 onward.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTemp & "届書総件数x国年x国民年金第3号被保険者関係届", objXmlNode)

        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTemp & "届書総件数x国年x届書合計", objXmlNode)

        ' From here, cells 18–34 map in sequence onto the address, name, phone, dates, agent and
        ' attachment items.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTemp & "備考", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTemp & "事業所所在地x郵便番号x親番号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTemp & "事業所所在地x郵便番号x子番号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTemp & "事業所所在地", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTemp & "事業所名称", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTemp & "事業主氏名", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTemp & "電話番号/市外局番", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTemp & "電話番号/局番", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTemp & "電話番号/番号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTemp & "提出年月日/年", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strTemp & "提出年月日/月", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTemp & "提出年月日/日", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTemp & "社会保険労務士の提出代行者名", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTemp & "通知書希望形式", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTemp & "添付書類/郵送", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTemp & "添付書類/電子", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTemp & "添付書類/なし", objXmlNode)
        ' Any nonzero total logs -40 and releases the document without saving.
        If intRetCode <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            objXmlNode = Nothing
            objXmlDoc = Nothing
            Exit Function
        End If

        'XMLファイル保存

        intRet = XMLSave(strWorkPath, objXmlDoc)

        If intRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objXmlNode = Nothing
            objXmlDoc = Nothing
            Exit Function
        End If

        ' XMLファイル移動
        strFileName = GetFileName(strWorkPath)
        ' The one-based set number is passed here, e.g. intSinSetNum = 2 gives set 3; a nonzero
        ' result logs -41.
        intErrCode = AppointSetFolder(strWorkPath, intSinSetNum + 1, strFileName)
        If intErrCode <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objXmlNode = Nothing
            objXmlDoc = Nothing
            Exit Function
        End If
        ' Set only after AppointSetFolder succeeds, so the caller never sees a name for a file
        ' that was not placed.
        strSinseiUnit.strSinseiFileName = strFileName

        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        objXmlNode = Nothing
        objXmlDoc = Nothing

        ' Success is reported only after every step above has passed.
        SetXML20647 = 0


    End Function
End Module
