''' <summary>
''' Builds one XML form from a single fixed-length input row and files it into the current
''' application set. A template in the application's XML folder is copied to a _01 working file.
''' That copy is loaded with its item node at DataRoot/A-330393-002_1, and cells 237 to 263 are
''' written to named items under that node. The copy is then saved and passed to AppointSetFolder
''' with the one-based set number, and the resulting name is recorded in
''' strSinseiUnit.strTempFileName(0). The method returns 0 on success; a failing step logs its own
''' code through ErrLogMake and the method returns -1.
''' </summary>
Module basSetXML20721_2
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
    Private Const FileID As String = "495000020721030521"

    '============================================================================================
    ' 関数
    '============================================================================================
    Public Function SetXML20721_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
        '申請書書込み関数
        Dim strSrcFileName As String
        Dim strDstFileName As String
        Dim strDstPathName As String

        Dim intRetCod As Short

        Dim SetResult As Short

        Dim xmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim xmlItemNode As MSXML2.IXMLDOMNode

        Dim strWorkID As String
        Dim strWorkHead As String

        ' Pessimistic default: every Exit Function before the end returns -1, so only the final
        ' assignment reports success.
        SetXML20721_2 = -1

        '初期化
        xmlItemNode = Nothing

        'XMLドキュメント構造＝ノード
        'NODEを削除して３月号以降に対応	2019/05/09
        GSLogOut("====> " & FileID)

        strSrcFileName = My.Application.Info.DirectoryPath & "\XML\495000020721030521.xml"

        ' In this method the template is only the copy source, so loads, writes and saves all go
        ' to the _01 copy and the template stays unchanged for the next row.
        FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\495000020721030521_01.xml")

        'XML読込 XMLファイルの読込み
        strDstFileName = My.Application.Info.DirectoryPath & "\XML\495000020721030521_01.xml"
        ' The second argument sets the base for the item writes. Because it already reaches
        ' A-330393-002_1, strWorkHead stays empty and item names are relative to that node. A
        ' nonzero return stops the method before any write, with code -42.
        intRetCod = XMLLoad(strDstFileName, "DataRoot/A-330393-002_1", xmlDoc, xmlItemNode)
        If intRetCod <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '上記項目以外（動的にノード作成）

        'XMLファイルへの書込み
        '========================================================================================

        SetResult = 0
        ' With an empty head, each item path is used exactly as written, e.g. "配偶者の氏名" with no
        ' prefix.
        strWorkHead = ""

        '被保険者（第１号）内_事業主_添付書類
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        '事業主_事業主
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        If Trim(strFileLineData.strFileCellData(238)) <> "" Then
            ' Identifier choice: if cell 238 holds anything other than blanks, the item gets
            ' MyNoEnDec.MyNoDec of that cell as stored (untrimmed). Otherwise cell 237 is written
            ' without trimming. E.g. 238 = "   " falls back to 237.
            strWorkID = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(238))
        Else
            strWorkID = strFileLineData.strFileCellData(237)
        End If
        ' SetResult adds up each write's return code instead of stopping at the first failure, so
        ' every item is attempted and one check follows. If every write returns 0, the sum stays
        ' 0.
        SetResult = SetResult + SetXMLItemWrite(strWorkID, strWorkHead & "配偶者の個人番号または基礎年金番号", xmlItemNode)
        ' Cells 239 to 263 map one to one, in order, to the items named beside them. Each is
        ' trimmed first, so an all-blank cell is written as an empty string.
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strWorkHead & "配偶者の氏名", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strWorkHead & "配偶者の生年月日/元号", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strWorkHead & "配偶者の生年月日/年", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strWorkHead & "配偶者の生年月日/月", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strWorkHead & "配偶者の生年月日/日", xmlItemNode)
        If Trim(strFileLineData.strFileCellData(245)) <> "" Then
            ' Same fallback for the second 個人番号または基礎年金番号 item: cell 245 is tried first, with cell
            ' 244 taken untrimmed when 245 is blank.
            strWorkID = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(245))
        Else
            strWorkID = strFileLineData.strFileCellData(244)
        End If
        SetResult = SetResult + SetXMLItemWrite(strWorkID, strWorkHead & "個人番号または基礎年金番号", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strWorkHead & "被保険者氏名xカナx", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strWorkHead & "被保険者氏名x漢字x", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strWorkHead & "被保険者の生年月日/元号", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strWorkHead & "被保険者の生年月日/年", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strWorkHead & "被保険者の生年月日/月", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strWorkHead & "被保険者の生年月日/日", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strWorkHead & "郵便番号x親番号x", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strWorkHead & "郵便番号x子番号x", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strWorkHead & "所在地", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strWorkHead & "名称", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strWorkHead & "事業主氏名", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strWorkHead & "電話番号/市外局番", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strWorkHead & "電話番号/局番", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strWorkHead & "電話番号/番号", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strWorkHead & "提出年月日/年", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strWorkHead & "提出年月日/月", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strWorkHead & "提出年月日/日", xmlItemNode)
        SetResult = SetResult + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strWorkHead & "社会保険労務士の提出代行者名記載欄", xmlItemNode)

        '========================================================================================

        If SetResult <> 0 Then
            ' Any nonzero sum, e.g. a single write returning 1, abandons the document unsaved: -40
            ' is logged, both COM references are dropped and -1 is returned.
            Call ErrLogMake(-40, intSinseiNum, "")

            xmlItemNode = Nothing
            xmlDoc = Nothing

            Exit Function
        End If

        'XMLファイルの保存
        intRetCod = XMLSave(strDstFileName, xmlDoc)
        ' Saves the edited DOM over the _01 working copy, not the template. A failure logs -46 and
        ' nothing is placed in the set folder.
        If intRetCod <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")

            xmlItemNode = Nothing
            xmlDoc = Nothing

            Exit Function
        End If

        'ファイルの移動とファイル名の設定
        strDstPathName = GetFileName(strDstFileName)
        ' AppointSetFolder receives the one-based set number, so intSinSetNum 0 files into set 1.
        ' Whatever strDstPathName holds after the call is what gets recorded. A failure logs -41.
        intRetCod = AppointSetFolder(strDstFileName, intSinSetNum + 1, strDstPathName)
        If intRetCod <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")

            xmlItemNode = Nothing
            xmlDoc = Nothing

            Exit Function
        End If
        ' Reached only after save and placement both succeed, so slot 0 of strTempFileName is
        ' filled only for a completed file.
        strSinseiUnit.strTempFileName(0) = strDstPathName

        '作成成功ログ
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        '後処理
        xmlItemNode = Nothing
        ' Released here as on every error path. The success code is assigned afterwards, so any
        ' earlier exit keeps -1.
        xmlDoc = Nothing

        SetXML20721_2 = 0
        Exit Function

    End Function
End Module
