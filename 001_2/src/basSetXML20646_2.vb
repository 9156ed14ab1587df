' Builds one filled-in application XML file from a single CSV row, as set number intSinSetNum of a
' batch. The template XML/495000020646030298.xml is first copied to a working file with the _01
' suffix. XMLLoad then selects the node DataRoot/A-330370-002_1, and SetXMLItemWrite fills 25
' items below it from cells 237–263. XMLSave writes the result and AppointSetFolder places the
' file for this set. Finally the file name is stored in slot 0 of strSinseiUnit.strTempFileName.
' Each failing step logs its own code through ErrLogMake and returns -1.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Module basSetXML20646_2
    '==============================================================================
    '   機能：申請書XMLセット
    '   引数：strFileLineData()   ：CSVファイル１行分データ
    '         intSinSetNum        ：処理中の申請書セット番号（ゼロベース）
    '   戻値：０　：　正常
    '       ：−１ ：　エラー
    '==============================================================================
    Private Const FileID As String = "495000020646030298"
    ''' <summary>
    ''' strFileLineData must hold at least 264 cells, because indices up to 263 are read;
    ''' intSinSetNum is zero-based, and strSinseiUnit is written only when every step succeeds.
    ''' </summary>
    Public Function SetXML20646_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short

        Dim objXmlDoc As New MSXML2.DOMDocument60      'XMLファイル
        Dim objXmlNode As MSXML2.IXMLDOMNode
        Dim intRetCode As Short            '関数リターンコード
        Dim strFileNameWithPass As String              'ファイル名（フルパス）
        Dim strTemp As String               '作業用
        Dim strTemp2 As String              '作業用
        Dim strWorkPath As String
        Dim intRet As Short
        Dim strFileName As String
        Dim intErrCode As Short

        objXmlNode = Nothing
        ' The function result starts at -1 so that every Exit Function below returns the error
        ' value; only the last statement changes it to 0.
        SetXML20646_2 = -1


        Call GSLogOut("====> 495000020646030298")

        'XMLファイルのコピー作成

        strFileNameWithPass = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template is copied to a fixed working name and only the copy is loaded, edited and
        ' saved, so the template itself is never modified.
        FileCopy(strFileNameWithPass, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        strWorkPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' objXmlNode comes back pointing at A-330370-002_1, so every item path below is relative
        ' to that node; a load failure logs -42.
        intRetCode = XMLLoad(strWorkPath, "DataRoot/A-330370-002_1", objXmlDoc, objXmlNode)
        If intRetCode <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        intRetCode = 0

        strTemp2 = ""
        ' Either field can supply the number: if cell 238 is non-blank after trimming it is passed
        ' through MyNoDec, otherwise cell 237 is used untrimmed; e.g. cell 238 = "  " falls back
        ' to cell 237.
        If Trim(strFileLineData.strFileCellData(238)) <> "" Then
            strTemp = MyNoDec(strFileLineData.strFileCellData(238))
        Else
            strTemp = strFileLineData.strFileCellData(237)
        End If
        ' Each write's return code is added into intRetCode and nothing is checked until all
        ' writes have run, so every item is attempted even after one fails.
        intRetCode = intRetCode + SetXMLItemWrite(strTemp, strTemp2 & "配偶者の個人番号または基礎年金番号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strTemp2 & "配偶者の氏名", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strTemp2 & "配偶者の生年月日/元号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strTemp2 & "配偶者の生年月日/年", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strTemp2 & "配偶者の生年月日/月", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strTemp2 & "配偶者の生年月日/日", objXmlNode)
        ' Same choice for the insured person's number: cell 245 through MyNoDec when non-blank,
        ' otherwise cell 244 as-is.
        If Trim(strFileLineData.strFileCellData(245)) <> "" Then
            strTemp = MyNoDec(strFileLineData.strFileCellData(245))
        Else
            strTemp = strFileLineData.strFileCellData(244)
        End If
        intRetCode = intRetCode + SetXMLItemWrite(strTemp, strTemp2 & "個人番号または基礎年金番号", objXmlNode)
        ' From here, cells 246–263 map one-to-one and in order onto the remaining items, each
        ' trimmed before writing.
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strTemp2 & "被保険者氏名xカナx", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strTemp2 & "被保険者氏名x漢字x", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strTemp2 & "被保険者の生年月日/元号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strTemp2 & "被保険者の生年月日/年", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strTemp2 & "被保険者の生年月日/月", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strTemp2 & "被保険者の生年月日/日", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strTemp2 & "郵便番号x親番号x", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strTemp2 & "郵便番号x子番号x", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strTemp2 & "所在地", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strTemp2 & "名称", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strTemp2 & "事業主氏名", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strTemp2 & "電話番号/市外局番", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strTemp2 & "電話番号/局番", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strTemp2 & "電話番号/番号", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strTemp2 & "提出年月日/年", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strTemp2 & "提出年月日/月", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strTemp2 & "提出年月日/日", objXmlNode)
        intRetCode = intRetCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strTemp2 & "社会保険労務士の提出代行者名記載欄", objXmlNode)
        ' A nonzero sum means at least one write reported a code; the document is then released
        ' unsaved and -40 is logged.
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
        ' The zero-based set number is made one-based here, e.g. intSinSetNum = 0 hands set 1 to
        ' AppointSetFolder and logs "1 セット目".
        intErrCode = AppointSetFolder(strWorkPath, intSinSetNum + 1, strFileName)
        If intErrCode <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objXmlNode = Nothing
            objXmlDoc = Nothing
            Exit Function
        End If
        ' The file name goes into slot 0 of strTempFileName, unlike SetXML20647 and SetXML20648,
        ' which fill strSinseiFileName.
        strSinseiUnit.strTempFileName(0) = strFileName

        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        objXmlNode = Nothing
        objXmlDoc = Nothing

        ' Reached only after load, writes, save and placement have all succeeded.
        SetXML20646_2 = 0


    End Function
End Module
