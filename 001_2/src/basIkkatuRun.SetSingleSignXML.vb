' Builds the configuration-management XML file for one submission set from a parsed input line and
' records the resulting file names in strKouseiUnit. A template is chosen by the process code in
' cell 1 and the module flag BubunHoseiFlg, then copied to the working file kousei_kanri.xml.
' Attachments from cells 36–68 are registered and form attributes are written into that file on
' disk before XMLLoad reads it into a DOM. Further nodes are then edited in memory, saved back,
' and placed in the set folder as kousei_01.xml. The function returns 0 only on full success;
' every failure returns -1, and most failures are logged through ErrLogMake with intSinseiNum.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports MSXML2
Partial Module basIkkatuRun

    '構成管理情報ファイルの生成()
    Private Function SetSingleSignXML(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strKouseiUnit As ikkatuFileSetUnit) As Short

        ' Filled by XMLLoad together with the DataRoot node in objSubNode; both are set to Nothing
        ' on the save, placement, success and error-handler paths.
        Dim objDOMDocument As New DOMDocument60
        Dim objSubNode As IXMLDOMNode
        objSubNode = Nothing

        Dim sinseiKeyName As String
        Dim SettingKouseiFName As String
        Dim tmpCrTempName As String
        Dim tmpRtTempName As String
        Dim strArrayTemp() As String
        Dim tmpArrayTemp() As String
        Dim tmpOtherTempName As String
        Dim udtFileSystem As Object
        Dim intAttachNum As Integer
        Dim intAttachCtr As Short
        Dim strPutSrcFName As String
        Dim strPutDestFName As String
        Dim lngOsRestValue As Integer
        Dim intTpAddCode As Short
        Dim sngTmp1 As Single
        Dim tmpStr As Object
		Dim tmpFlag As Integer
        Dim Kousei_SrcFileName As String

        Dim strSetCtr As Short
        Dim intRtnCode As Short
        Dim intSumRtnCode As Short
        Dim intNameLen As Integer

        Dim tmpBunrui As String = Nothing '※処理結果がXMLの場合一般管理情報に格納する分類
        Dim tmpSyoruiId As String = Nothing '書類ID
        Dim tmpProcess_ID As String = Nothing '入力操作ID

        Dim XMLSrcFName As String
        Dim XMLDstFName As String
        Dim strXMLDstFName As String
        Dim strXMLSrcFName As String

        Dim strMultiZokuseiName() As String
        Dim strFileName() As String
        Dim intRetCode As Integer
        Dim strStyleId() As String
        Dim strMultiVersion() As String
        Dim strMultiStyleName() As String
        Dim blnMulti As Boolean
        Dim strCrSinXml() As String
        Dim strRtSinXml As String
        Dim intRtnCode2 As Integer
        Dim H_proce As String = Nothing '振替処理情報（変更前）の構成情報の（プロセスID）
        Dim A_proce As String = Nothing '振替処理情報（変更後）の構成情報の（プロセスID）
        Dim H_jyuki As String = Nothing '振替処理情報（変更前）の主キー情報_受付番号
        Dim A_jyuki As String = Nothing '振替処理情報（変更後）の主キー情報_受付番号


        ' Any runtime error jumps to the handler at the end, which turns the error number into an
        ' ErrLogMake code.
        On Error GoTo Err_SetSingleSignXML

        ' This is the default result, so every early Exit Function reports -1; only the complete
        ' path at the end sets 0.
        SetSingleSignXML = -1

        Call GSDebugLogOut("SetSingleSignXML START !!")

        '振替処理の場合
        If strFileLineData.strFileCellData(1) = "9990000000000003" Then
            ' Each of the two transfer codes has its own template; other codes use the
            ' partial-correction template when BubunHoseiFlg is 1, and the ordinary template
            ' otherwise.
            Kousei_SrcFileName = My.Application.Info.DirectoryPath & "\XML\kousei_ti.xml"
        ElseIf strFileLineData.strFileCellData(1) = "9990000000000008" Then
            Kousei_SrcFileName = My.Application.Info.DirectoryPath & "\XML\kousei_ts.xml"
        Else
            '部分補正判定
            If BubunHoseiFlg = 1 Then
                '部分補正の時
                Kousei_SrcFileName = My.Application.Info.DirectoryPath & "\XML\kousei_bh.xml"
            Else
                '通常・振替以外の申請書
                Kousei_SrcFileName = My.Application.Info.DirectoryPath & "\XML\kousei_or.xml"
            End If
        End If

        lngOsRestValue = GFlngAttCh(Kousei_SrcFileName)

        ' Overwrites the working file with the chosen template; on a copy failure the function
        ' leaves with -1 and nothing is sent to ErrLogMake.
        If GFlngFCopy(Kousei_SrcFileName, My.Application.Info.DirectoryPath & "\XML\kousei_kanri.xml") <> 0 Then
            Exit Function
        End If

        XMLDstFName = My.Application.Info.DirectoryPath & "\XML\kousei_kanri.xml"
        lngOsRestValue = GFlngAttCh(XMLDstFName)

        Call GSDebugLogOut("構成管理情報ファイル作成")

        ' These codes mark certificate issuance, where two form-attribute sets are written and
        ' attachment slot 0 of strKouseiUnit is left free.
        If strFileLineData.strFileCellData(1) = "4950000020332000" Or _
           strFileLineData.strFileCellData(1) = "4950000020431000" Or _
           strFileLineData.strFileCellData(1) = "4950000020456000" Or _
           strFileLineData.strFileCellData(1) = "4950000020338000" Or _
           strFileLineData.strFileCellData(1) = "4950000020433000" Or _
           strFileLineData.strFileCellData(1) = "4950000020455000" Or _
           strFileLineData.strFileCellData(1) = "4950000020628000" Or _
           strFileLineData.strFileCellData(1) = "4950000020629000" Or _
           strFileLineData.strFileCellData(1) = "4950000020663000" Or _
           strFileLineData.strFileCellData(1) = "4950000020664000" Or _
           strFileLineData.strFileCellData(1) = "4950000020793000" Or _
           strFileLineData.strFileCellData(1) = "4950000020794000" Or _
           strFileLineData.strFileCellData(1) = "4950000020851000" Or _
           strFileLineData.strFileCellData(1) = "4950000020852000" Or _
           strFileLineData.strFileCellData(1) = "4950008680044000" Or _
           strFileLineData.strFileCellData(1) = "4950008680045000" Or _
           strFileLineData.strFileCellData(1) = "9999999999999999" Then

            tmpFlag = 1 ' 証明書発行の判定
        Else
            tmpFlag = 0 ' 証明書発行以外の処理
        End If

        intAttachNum = 0

        ' Scans 33 cells and packs each non-blank trimmed value into tmpArrayTemp from index 0;
        ' for example, if only cells 36 and 40 are filled, intAttachNum becomes 2 and the values
        ' go to indexes 0 and 1.
        For strSetCtr = 36 To 68
            If Trim(strFileLineData.strFileCellData(strSetCtr)) = "" Then
            Else
                ReDim Preserve tmpArrayTemp(intAttachNum)
                tmpArrayTemp(intAttachNum) = Trim(strFileLineData.strFileCellData(strSetCtr))
                intAttachNum = intAttachNum + 1
            End If
        Next strSetCtr

        ' The 33 scanned cells can yield up to 33 attachments, so a full row is rejected with -17.
        If intAttachNum > 32 Then
            Call ErrLogMake(-17, intSinseiNum, "")
            Exit Function
        End If

        Call GSDebugLogOut("添付ファイル数 : " & intAttachNum.ToString)

        ' 添付ファイルが単体ならば、テンポラリ作成ルートは通常と一緒の処理
        If intAttachNum <> 0 Then

            XMLSrcFName = XMLDstFName
            ' Checks that the working copy made above exists before any tags are added to it.
            intRetCode = GFlngFopenCk(XMLSrcFName)
            If intRetCode <> 0 Then
                Call GSLogOut("× 構成管理情報ファイルの有無異常：" & XMLSrcFName)
                Exit Function
            End If

            '補正処理では属性の再設定を行わない
            '再申請のときオリジナルの情報ファイルを添付ファイルとして登録
            If strFileLineData.strFileCellData(74) <> "補正" Then
                ' Both names get a trailing Chr(0) because TagAdds is given NUL-terminated
                ' strings; the source and destination are the same working file.
                XMLSrcFName = XMLDstFName & Chr(0)
                strXMLDstFName = XMLDstFName & Chr(0)
                intRetCode = TagAdds(intAttachNum, XMLSrcFName, strXMLDstFName, 1)
                If intRetCode <> 0 Then
                    Call ErrLogMake(-20, intSinseiNum, "")
                    Exit Function
                End If
            End If

            intRtnCode2 = 0

            If intAttachNum = 1 Then
                '添付ファイルが 1件の場合
                intRtnCode = SetTempInfo(intAttachNum, tmpArrayTemp(0), sinseiKeyName, XMLDstFName, tmpRtTempName, intRtnCode2 + 1, intSinSetNum)

                If intRtnCode <> 0 Then
                    Call ErrLogMake(-22, intSinseiNum, "")
                    Exit Function
                End If
                '添付ファイルの情報を格納
                If tmpFlag = 1 Then    ' 証明書発行の場合
                    ' Certificate runs shift attachment entries up by one so that index 0 stays
                    ' free.
                    strKouseiUnit.strTempFileName(1) = tmpRtTempName
                Else
                    strKouseiUnit.strTempFileName(0) = tmpRtTempName
                End If
            ElseIf (intAttachNum Mod 2) = 0 Then
                '添付ファイルが偶数件の場合
                intRtnCode = SetOtherTemp(intAttachNum, tmpArrayTemp, XMLDstFName, strArrayTemp, intSinSetNum)

                If intRtnCode <> 0 Then
                    Call ErrLogMake(-22, intSinseiNum, "")
                    Exit Function
                End If
                '添付ファイルの情報を格納
                If tmpFlag = 1 Then    ' 証明書発行の場合
                    ' intRtnCode is reused here as the slot offset; with tmpFlag 1 and two
                    ' attachments, the results land in strTempFileName(1) and (2).
                    intRtnCode = 1
                Else
                    intRtnCode = 0
                End If
                For intAttachCtr = 0 To intAttachNum - 1
                    strKouseiUnit.strTempFileName(intAttachCtr + intRtnCode) = strArrayTemp(intAttachCtr)
                Next intAttachCtr
            ElseIf (intAttachNum Mod 2) = 1 Then
                '添付ファイルが 3件以上の奇数件の場合
                ReDim Preserve tmpArrayTemp(intAttachNum)
                ' Adding sinseiKeyName as one more element makes the count even before
                ' SetOtherTemp is called; for 3 attachments it receives 4 entries, but only the
                ' first 3 results are copied back below.
                tmpArrayTemp(intAttachNum) = sinseiKeyName
                intRtnCode = SetOtherTemp(intAttachNum + 1, tmpArrayTemp, XMLDstFName, strArrayTemp, intSinSetNum)

                If intRtnCode <> 0 Then
                    Call ErrLogMake(-22, intSinseiNum, "")
                    Exit Function
                End If
                '添付ファイルの情報を格納
                If tmpFlag = 1 Then    ' 証明書発行の場合
                    intRtnCode = 1
                Else
                    intRtnCode = 0
                End If
                For intAttachCtr = 0 To intAttachNum - 1
                    strKouseiUnit.strTempFileName(intAttachCtr + intRtnCode) = strArrayTemp(intAttachCtr)
                Next intAttachCtr
            End If

        End If

        If tmpFlag = 1 Then

            ' Certificate runs need two entries per attribute (index 0 and 1), and other runs need
            ' one.
            ReDim strStyleId(1)
            ReDim strMultiVersion(1)
            ReDim strMultiStyleName(1)
            ReDim strMultiZokuseiName(1)

        Else

            ReDim strStyleId(0)
            ReDim strMultiVersion(0)
            ReDim strMultiStyleName(0)
            ReDim strMultiZokuseiName(0)

        End If

        ' The last argument selects which form set SetStyleId_Ver_Name returns, and the file name
        ' is then derived from the style ID by EditSinXmlFileName.
        Call SetStyleId_Ver_Name(strFileLineData.strFileCellData(1), strStyleId(0), _
                                 strMultiVersion(0), strMultiStyleName(0), 0)
        Call EditSinXmlFileName(strStyleId(0), strMultiZokuseiName(0))

        If tmpFlag <> 0 Then

            Call SetStyleId_Ver_Name(strFileLineData.strFileCellData(1), strStyleId(1), _
                                     strMultiVersion(1), strMultiStyleName(1), 1)

            Call EditSinXmlFileName(strStyleId(1), strMultiZokuseiName(1))


            ' Flattened as four values per form (style ID, version, style name, file name);
            ' SetMultiZokusei receives a count of 2 and edits the file on disk, which is why this
            ' runs before XMLLoad.
            ReDim strCrSinXml(7)
            strCrSinXml(0) = strStyleId(0)
            strCrSinXml(1) = strMultiVersion(0)
            strCrSinXml(2) = strMultiStyleName(0)
            strCrSinXml(3) = strMultiZokuseiName(0)
            strCrSinXml(4) = strStyleId(1)
            strCrSinXml(5) = strMultiVersion(1)
            strCrSinXml(6) = strMultiStyleName(1)
            strCrSinXml(7) = strMultiZokuseiName(1)

            intRtnCode = SetMultiZokusei(2, strCrSinXml, XMLDstFName)
            If intRtnCode <> 0 Then
                Call ErrLogMake(-28, intSinseiNum, "")
                Exit Function
            End If
        End If

        ' Loading happens only after all file-level edits (TagAdds, SetTempInfo/SetOtherTemp,
        ' SetMultiZokusei), so the DOM includes them; later edits go through objSubNode.
        intRetCode = XMLLoad(XMLDstFName, "DataRoot", objDOMDocument, objSubNode)
        If intRetCode <> 0 Then
            Call ErrLogMake(-43, intSinseiNum, "")
            Exit Function
        End If

        Call GSLogOut("構成管理情報ファイルLoad 完了")

        '振替処理の時
        If strFileLineData.strFileCellData(1) = "9990000000000003" Then
            ' For the first transfer code, the process name comes from cell 76 instead of cell 1;
            ' a blank source cell leaves A_proce as Nothing when it is passed on.
            If Trim(strFileLineData.strFileCellData(76)) <> "" Then             '受付番号がnullでは無い場合
                A_proce = GetProceName(strFileLineData.strFileCellData(76))
            End If
        Else
            If Trim(strFileLineData.strFileCellData(1)) <> "" Then              'プロセスIDがnullではない場合
                A_proce = GetProceName(strFileLineData.strFileCellData(1))
            End If
        End If

        '構成管理情報ファイルの編集
        intRetCode = SetXMLKanri(strFileLineData, A_proce, objSubNode)

        ' A failure in SetXMLKanri returns -1 with no ErrLogMake call at this level.
        If intRetCode <> 0 Then
            Exit Function
        End If

        ' Single-form attributes are written only for non-certificate, non-partial-correction
        ' runs, because certificate runs already wrote both forms through SetMultiZokusei.
        If Not tmpFlag = 1 Then

            If BubunHoseiFlg <> 1 Then
                XMLSrcFName = "構成情報/申請書属性情報/"

                intRtnCode = XMLItemWrite(strStyleId(0), XMLSrcFName & "申請書様式ID", objSubNode)

                ' The return codes are accumulated and checked once after all four writes, so
                ' every write is attempted before the run is failed with -28.
                intSumRtnCode = intSumRtnCode + intRtnCode

                intRtnCode = XMLItemWrite(strMultiVersion(0), XMLSrcFName & "申請書様式バージョン", objSubNode)

                intSumRtnCode = intSumRtnCode + intRtnCode

                intRtnCode = XMLItemWrite(strMultiStyleName(0), XMLSrcFName & "申請書様式名称", objSubNode)

                intSumRtnCode = intSumRtnCode + intRtnCode

                intRtnCode = XMLItemWrite(strMultiZokuseiName(0), XMLSrcFName & "申請書ファイル名称", objSubNode)

                intSumRtnCode = intSumRtnCode + intRtnCode


                If intSumRtnCode <> 0 Then
                    Call ErrLogMake(-28, intSinseiNum, "")
                    Exit Function
                End If
            End If

        End If

        Call GSLogOut(intSinSetNum + 1 & " セット目 構成管理情報ファイル情報設定 完了!")

        '証明書発行情報の設定
        strKouseiUnit.strSyoumeisyo(0) = strFileLineData.strFileCellData(31)
        ' Up to two trailing line-break characters are stripped from cell 31; for example, "abc"
        ' followed by CR and LF loses the LF first and then the CR, leaving "abc". An empty value
        ' is left unchanged.
        If VB.Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(13) Or VB.Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(10) Then
            strKouseiUnit.strSyoumeisyo(0) = VB.Left(strKouseiUnit.strSyoumeisyo(0), Len(strKouseiUnit.strSyoumeisyo(0)) - 1)
        End If
        If VB.Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(13) Or VB.Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(10) Then
            strKouseiUnit.strSyoumeisyo(0) = VB.Left(strKouseiUnit.strSyoumeisyo(0), Len(strKouseiUnit.strSyoumeisyo(0)) - 1)
        End If
        For strSetCtr = 1 To 4
            ' Cells 32–35 overwrite slots 1–4 only when they are non-blank; a blank cell leaves
            ' whatever the slot already held, and that value is still stripped of trailing line
            ' breaks.
            If Trim(strFileLineData.strFileCellData(31 + strSetCtr)) <> "" Then
                strKouseiUnit.strSyoumeisyo(strSetCtr) = strFileLineData.strFileCellData(31 + strSetCtr)
            End If
            If VB.Right(strKouseiUnit.strSyoumeisyo(strSetCtr), 1) = Chr(13) Or VB.Right(strKouseiUnit.strSyoumeisyo(strSetCtr), 1) = Chr(10) Then
                strKouseiUnit.strSyoumeisyo(strSetCtr) = VB.Left(strKouseiUnit.strSyoumeisyo(strSetCtr), Len(strKouseiUnit.strSyoumeisyo(strSetCtr)) - 1)
            End If
            If VB.Right(strKouseiUnit.strSyoumeisyo(strSetCtr), 1) = Chr(13) Or VB.Right(strKouseiUnit.strSyoumeisyo(strSetCtr), 1) = Chr(10) Then
                strKouseiUnit.strSyoumeisyo(strSetCtr) = VB.Left(strKouseiUnit.strSyoumeisyo(strSetCtr), Len(strKouseiUnit.strSyoumeisyo(strSetCtr)) - 1)
            End If
        Next strSetCtr
        Call GSLogOut(intSinSetNum + 1 & " セット目 証明書発行情報設定 完了!")

        ' Writes the edited DOM back over the working file, which AppointSetFolder then places.
        intRetCode = XMLSave(XMLDstFName, objDOMDocument)
        If intRetCode <> 0 Then
            Call ErrLogMake(-47, intSinseiNum, "")
            objSubNode = Nothing
            objDOMDocument = Nothing
            Exit Function
        End If

        SettingKouseiFName = "kousei_01.xml"
        ' The working file is placed in the folder for set number intSinSetNum + 1 under
        ' SettingKouseiFName, and the name as it stands after the call is recorded in
        ' strKouseiUnit.
        intRetCode = AppointSetFolder(XMLDstFName, intSinSetNum + 1, SettingKouseiFName)
        If intRetCode <> 0 Then
            Call ErrLogMake(-27, intSinseiNum, "")
            objSubNode = Nothing
            objDOMDocument = Nothing
            Exit Function
        End If

        strKouseiUnit.strKouseiKanriFileName = SettingKouseiFName

        Call GSLogOut(intSinSetNum + 1 & " セット目 構成管理情報ファイル作成 完了!")

        objSubNode = Nothing
        objDOMDocument = Nothing
        ' Reached only after the save and placement have both succeeded.
        SetSingleSignXML = 0

        Exit Function
Err_SetSingleSignXML:
        objSubNode = Nothing
        objDOMDocument = Nothing
        Call GSLogOut("SetSingleSignXML(標準形式構成管理情報ファイル作成処理) でエラーが発生しました。" & Err.Number & ":" & Err.Description)
        ' Error 9 (subscript out of range, for example a cell index beyond the row) is mapped to
        ' -13, error 53 (file not found) to -11, and any other error to -997 with its description.
        If Err.Number = 9 Then
            Call ErrLogMake(-13, intSinseiNum, "")
        ElseIf Err.Number = 53 Then
            Call ErrLogMake(-11, intSinseiNum, "")
        Else
            Call ErrLogMake(-997, intSinseiNum, Err.Description)
        End If

        Exit Function

    End Function

End Module
