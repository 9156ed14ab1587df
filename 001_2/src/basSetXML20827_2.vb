' Fills one application-form XML from a single input line and files the result for one set. The
' form template under the XML folder next to the executable is copied to a fixed working file,
' loaded, and positioned on its "DataRoot/A-330449-002_1" node. Cells 237 to 263 of
' strFileLineData are written into named items under that node, and the working file is saved and
' handed to AppointSetFolder. Each step runs only if the one before it succeeded, and any failure
' logs its own code and returns -1.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20827_2
    ''' <summary>
    ''' Names both the template (&lt;app dir&gt;\XML\&lt;FileID&gt;.xml) and its working copy
    ''' (&lt;FileID&gt;_01.xml). It is also the first entry written to the log on every call.
    ''' </summary>
    Const FileID As String = "495000020827030632"
    ''' <summary>
    ''' Returns 0 only when the form was written, saved and filed; every other path returns -1. On
    ''' success the filed name is stored in strSinseiUnit.strTempFileName(0).
    ''' </summary>
    Function SetXML20827_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
        Dim strSeq As Short
        Dim objDOMDocumentOld As DOMDocument60
        Dim objDOMNodeSinsei As IXMLDOMNode
        Dim tmpStrCopyFrom As String
        Dim tmpKojinNum As String
        Dim rtn As Short
        Dim tmpName As String
        Dim Ret21 As Short
        Dim tmpSrcFileName As String
        Dim tmpFileName As String
        Dim tmpXMLFile As String

        ' Starts as failure so that every GoTo to the end label returns -1; it becomes 0 only
        ' after the last step succeeds.
        Ret21 = -1
        objDOMDocumentOld = New DOMDocument60Class
        objDOMNodeSinsei = Nothing

        '帳票番号のログファイル出力
        '***************************************************************************************
        Call GSLogOut("====> " & FileID)
        '***************************************************************************************

        '申請書様式XMLファイルを複製
        '=========================================================================
        tmpSrcFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Edits go to a copy, so the template is left unchanged. The working name is fixed, so
        ' every call writes to the same path.
        FileCopy(tmpSrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        tmpXMLFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XMLファイルのロード＆オープン
        '=========================================================================
        rtn = XMLLoad(tmpXMLFile, "DataRoot/A-330449-002_1", objDOMDocumentOld, objDOMNodeSinsei)
        ' A nonzero result from XMLLoad logs -42 and skips all writes, so no later step sees an
        ' unloaded node.
        If rtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            GoTo SetXML20827_2_END
        End If

        ' Sums the return values of all the SetXMLItemWrite calls. The sum is checked only once,
        ' after the last item, so one failing item does not stop the items after it.
        strSeq = 0

        ' Empty because XMLLoad already positioned objDOMNodeSinsei on A-330449-002_1. Item paths
        ' such as "配偶者の氏名" are therefore relative to that node, unlike the other modules, which
        ' prefix the node name.
        tmpName = ""
        'A-330449-002_1/ 配下
        'XMLファイルに書き込み
        '_______________________________________________________________________________________________
        If Trim(strFileLineData.strFileCellData(238)) <> "" Then
            tmpKojinNum = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(238))
        Else
            tmpKojinNum = strFileLineData.strFileCellData(237)
        End If
        strSeq = strSeq + SetXMLItemWrite(tmpKojinNum, tmpName & "配偶者の個人番号または基礎年金番号", objDOMNodeSinsei)
        ' From here each item is the trimmed cell, written in cell order. Cells 239 to 243 fill
        ' the spouse name and the four date parts.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), tmpName & "配偶者の氏名", objDOMNodeSinsei)

        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), tmpName & "配偶者の生年月日/元号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), tmpName & "配偶者の生年月日/年", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), tmpName & "配偶者の生年月日/月", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), tmpName & "配偶者の生年月日/日", objDOMNodeSinsei)

        ' Same two-source pattern for the second number item. Cell 245, if not blank, goes through
        ' MyNoEnDec.MyNoDec; otherwise cell 244 is used unchanged.
        If Trim(strFileLineData.strFileCellData(245)) <> "" Then
            tmpKojinNum = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(245))
        Else
            tmpKojinNum = strFileLineData.strFileCellData(244)
        End If
        strSeq = strSeq + SetXMLItemWrite(tmpKojinNum, tmpName & "個人番号または基礎年金番号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), tmpName & "被保険者氏名xカナx", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), tmpName & "被保険者氏名x漢字x", objDOMNodeSinsei)

        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), tmpName & "被保険者の生年月日/元号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), tmpName & "被保険者の生年月日/年", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), tmpName & "被保険者の生年月日/月", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), tmpName & "被保険者の生年月日/日", objDOMNodeSinsei)

        ' Cells 252 to 263 run straight through in order: postcode parts, address, name, owner,
        ' phone parts, submission date parts and the agent field.
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), tmpName & "郵便番号x親番号x", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), tmpName & "郵便番号x子番号x", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), tmpName & "所在地", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), tmpName & "名称", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), tmpName & "事業主氏名", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), tmpName & "電話番号/市外局番", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), tmpName & "電話番号/局番", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), tmpName & "電話番号/番号", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), tmpName & "提出年月日/年", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), tmpName & "提出年月日/月", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), tmpName & "提出年月日/日", objDOMNodeSinsei)
        strSeq = strSeq + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), tmpName & "社会保険労務士の提出代行者名記載欄", objDOMNodeSinsei)

        ' Any nonzero sum logs -40 and skips the save, so the working copy on disk stays as it was
        ' copied from the template.
        If strSeq <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            GoTo SetXML20827_2_END
        End If

        'XMLファイルの上書き保存
        '_______________________________________________________________________________________________
        rtn = XMLSave(tmpXMLFile, objDOMDocumentOld)
        ' XMLSave overwrites the working copy in place. Failure logs -46 and skips filing.
        If rtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            GoTo SetXML20827_2_END
        End If

        '保存先パスを設定する
        '_______________________________________________________________________________________________
        tmpFileName = GetFileName(tmpXMLFile)
        ' intSinSetNum is zero-based and the set number passed on is one-based. For example,
        ' intSinSetNum = 0 is filed as set 1 and logged as "1 セット目".
        rtn = AppointSetFolder(tmpXMLFile, (intSinSetNum + 1), tmpFileName)
        If rtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            GoTo SetXML20827_2_END
        End If
        ' Recorded only after AppointSetFolder returned 0, so the unit never names a file that was
        ' not filed.
        strSinseiUnit.strTempFileName(0) = tmpFileName

        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Reached only when load, all writes, save and filing have succeeded.
        Ret21 = 0

SetXML20827_2_END:
        ' Runs on every path, success or failure, and releases the DOM node and document
        ' references before the result is returned.
        objDOMNodeSinsei = Nothing
        objDOMDocumentOld = Nothing
        SetXML20827_2 = Ret21

    End Function

End Module
