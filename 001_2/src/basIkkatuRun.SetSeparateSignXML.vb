' Builds the configuration management XML for one set in the separate-file signature format, then
' moves it into that set's folder as kousei_01.xml. SetSeparateSignXML first copies a base XML,
' chosen by BubunHoseiFlg, over kousei_kanri.xml. It then uses cell 1 of the record to decide how
' many template entries are needed, and collects up to 32 extra headings from cells 36 to 68.
' Template entries are written with TempInfoSet and heading entries with SetTempInfo, using even
' slot numbers that run on in one sequence. The file is then loaded once more so SetXMLKanri can
' edit it before it is saved and moved, and each step works on the same kousei_kanri.xml path.
Option Strict Off
Option Explicit On

Imports MSXML2

Partial Module basIkkatuRun

    '   申請書管理連番

    ' 部分補正識別


    '********************************************************************************
    '*  [ﾓｼﾞｭｰﾙ名]  basIkkatuRun
    '*
    '*  [機能]      一括実行処理(XML版)　モジュール固有関数
    '*********************************************************************************

    '********************************************************************************
    '*  [機能]      SetSeparateSignXML
    '*
    '*              個別ファイル署名形式各構成情報ファイル作成処理
    '*
    '*  [引数]      strFileLineData : 入力 : ファイルレコードデータ
    '*              intSinSetNum    : 入力 : 申請書セット数
    '*              strKouseiUnit   : 入出力 : 構成ファイル単位の情報
    '*              strSinseiFileDatas()   : 入力 : ファイルレコードデータ
    '*
    '*  [戻値]      0               :正常
    '*              0以外           :エラー
    '*********************************************************************************
    Private Function SetSeparateSignXML(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strKouseiUnit As ikkatuFileSetUnit, ByRef strSinseiFileDatas() As T_FileData) As Short

        ' sWork is the slot count given to TagAdds, computed as sTaiouHome*2 + 2 + i*2. It equals
        ' the highest even slot number used later by TempInfoSet and SetTempInfo. Example:
        ' sTaiouHome = 1 and three headings give 2 + 2 + 6 = 10, and the last heading is written
        ' with SetTempInfo slot 10.
        Dim sWork As Integer

        Dim i As Integer
        Dim sKouseiNum As Short
        Dim sSinKouseiNum As Short
        Dim sTaiouHome As Short                 ' 対応方式別識別フラグ（0:旧方式 1:新方式(法定外公共含む) 2:方式変換(集約OCR)）
        Dim sTotalTitleNum As Short                 ' 追加する見出し件数

        Dim objXMLDoc As New DOMDocument60
        Dim objXMLRtNode As MSXML2.IXMLDOMNode           ' XMLルートノード
        Dim sReturn As Short                    ' 戻り値
        Dim lngRet As Integer
        Dim arrTempName() As String             ' テンプレート名配列
        Dim strExpNum As String                 ' 管理番号
        Dim strFuzokuFileName As String         ' 属性情報ファイル名
        Dim sTempCount As Short
        Dim arrSinKousein() As String
        Dim strTempfile As String
        Dim arrTempFile2(), arrTempFile3() As String
        Dim arrTempFile_TgtFile() As String
        Dim arrTempFileName() As String
        Dim arrKouseiFileName() As String
        Dim strWork4 As String
        Dim strWork5 As String
        Dim strWork6 As String

        Dim TempNode As String

        Dim lngMax As Integer
        Dim k As Integer
        Dim strTmpSinPath As String
        Dim strTmpSinPath_WithKousei As String
        Dim i2 As Integer

        Dim strSinKouseiGet As String
        Dim strKouseiKanriFileName As String

        Dim intRet As Integer
        Dim strRList As String

        ' Any runtime error jumps to ErrorHandle, which logs the error and maps its number. The
        ' result stays -1, set just below, so every exit before the final assignment reports
        ' failure.
        On Error GoTo ErrorHandle

        '   初期化
        SetSeparateSignXML = -1

        If BubunHoseiFlg = 1 Then
            ' BubunHoseiFlg = 1 picks kousei_bh.xml as the base and any other value picks
            ' kousei_or.xml. The chosen file is only a source: it is copied over kousei_kanri.xml,
            ' which all later steps edit.
            strRList = My.Application.Info.DirectoryPath & "\XML\kousei_bh.xml"
        Else
            strRList = My.Application.Info.DirectoryPath & "\XML\kousei_or.xml"
        End If

        intRet = GFlngAttCh(strRList)

        ' A failed copy ends the function with -1 and, unlike the later failures, writes no
        ' ErrLogMake entry.
        If GFlngFCopy(strRList, My.Application.Info.DirectoryPath & "\XML\kousei_kanri.xml") <> 0 Then
            Exit Function
        End If

        strKouseiKanriFileName = My.Application.Info.DirectoryPath & "\XML\kousei_kanri.xml"
        intRet = GFlngAttCh(strKouseiKanriFileName)

        '   見出しデータの件数を取得する
        If (strFileLineData.strFileCellData(1) = "4950000020423000") Or (strFileLineData.strFileCellData(1) = "4950000012371000") Or (strFileLineData.strFileCellData(1) = "4950000012374000") Or (strFileLineData.strFileCellData(1) = "4950000020327000") Or (strFileLineData.strFileCellData(1) = "4950000020376000") Or (strFileLineData.strFileCellData(1) = "4950000020457000") Or (strFileLineData.strFileCellData(1) = "4950000020337000") Or (strFileLineData.strFileCellData(1) = "4950000020432000") Or (strFileLineData.strFileCellData(1) = "4950000020458000") Or (strFileLineData.strFileCellData(1) = "4950000020370000") Or (strFileLineData.strFileCellData(1) = "4950000020449000") Or (strFileLineData.strFileCellData(1) = "4950000020372000") Or (strFileLineData.strFileCellData(1) = "4950000020626000") Or (strFileLineData.strFileCellData(1) = "4950000020627000") Or (strFileLineData.strFileCellData(1) = "4950000020631000") Or (strFileLineData.strFileCellData(1) = "4950000020581000") Or (strFileLineData.strFileCellData(1) = "4950000020646000") Or (strFileLineData.strFileCellData(1) = "4950000020660000") Or (strFileLineData.strFileCellData(1) = "4950000020661000") Or (strFileLineData.strFileCellData(1) = "4950000020666000") Or (strFileLineData.strFileCellData(1) = "4950000020667000") Or (strFileLineData.strFileCellData(1) = "4950000020718000") Or (strFileLineData.strFileCellData(1) = "4950000020721000") Or (strFileLineData.strFileCellData(1) = "4950000020789000") Or (strFileLineData.strFileCellData(1) = "4950000020790000") Or (strFileLineData.strFileCellData(1) = "4950000020797000") Or (strFileLineData.strFileCellData(1) = "4950000020799000") Or (strFileLineData.strFileCellData(1) = "4950000020826000") Or (strFileLineData.strFileCellData(1) = "4950000020827000") Or (strFileLineData.strFileCellData(1) = "4950000020839000") Or (strFileLineData.strFileCellData(1) = "4950000020840000") Or (strFileLineData.strFileCellData(1) = "4950000020847000") Or (strFileLineData.strFileCellData(1) = "4950000020849000") Or (strFileLineData.strFileCellData(1) = "4950000020856000") Or (strFileLineData.strFileCellData(1) = "4950000020858000") Or (strFileLineData.strFileCellData(1) = "4950008680035000") Or (strFileLineData.strFileCellData(1) = "4950008680037000") Or (strFileLineData.strFileCellData(1) = "4950008680049000") Or (strFileLineData.strFileCellData(1) = "4950008680051000") Or (strFileLineData.strFileCellData(1) = "4950013520826000") Or (strFileLineData.strFileCellData(1) = "4950013520827000") Or (strFileLineData.strFileCellData(1) = "9999999999999999") Then
            ' sSinKouseiNum becomes 1 only when cell 1 equals one of the codes listed in the
            ' condition, and is 0 for any other value. sTaiouHome below follows it as 0 or 1.
            sSinKouseiNum = 1
        Else
            sSinKouseiNum = 0
        End If

        '   対応方式を設定する
        If (sSinKouseiNum = 0) Then
            '   対応旧方式
            sTaiouHome = 0
        ElseIf (sSinKouseiNum = 1) Then
            '   対応新方式
            sTaiouHome = 1
        Else
            '   対応方式変換
            sTaiouHome = 2
        End If

        ' For this one code the template count is widened: sTaiouHome starts at 1 and adds the
        ' three page counts from GetPageMax0032_3, GetPageMax0032_4_1 and GetPageMax0032_4_2.
        ' Example: counts 2, 1 and 0 give sTaiouHome = 4, so five template entries (indices 0 to
        ' 4) are built later.
        If strFileLineData.strFileCellData(1) = "4950019900032000" Then
            sSinKouseiNum = 1
            sTaiouHome = 1

            '//--- 新方式
            '   添付PDF関連
            sTaiouHome = sTaiouHome + GetPageMax0032_3(strSinseiFileDatas, 4)

            '   本籍・地分類Ⅰ
            sTaiouHome = sTaiouHome + GetPageMax0032_4_1(strSinseiFileDatas, 4)

            '   本籍・地分類Ⅱ
            sTaiouHome = sTaiouHome + GetPageMax0032_4_2(strSinseiFileDatas, 4)
        End If

        '   見出しのカウント
        i = 0

        ' Cells 36 to 68 are 33 cells, and blank or whitespace-only cells are skipped. So i ends
        ' as the number of non-blank headings, and arrSinKousein holds them trimmed, packed from
        ' index 0 in cell order.
        For sTempCount = 36 To 68
            '   見出しが存在するかチェック
            If Trim(strFileLineData.strFileCellData(sTempCount)) <> "" Then
                '   +1見出しが存在する場合
                ReDim Preserve arrSinKousein(i)
                arrSinKousein(i) = Trim(strFileLineData.strFileCellData(sTempCount))
                i = i + 1
            End If
        Next

        '   追加見出しが３２件を超える場合はエラーとする
        If i > 32 Then
            ' Because 33 cells are scanned against a limit of 32, this fires only when every one
            ' of them holds a heading.
            Call ErrLogMake(-17, intSinseiNum, "")
            Exit Function
        End If

        '   追加見出しが存在する場合テンプレートを追加します。
        sWork = sTaiouHome * 2 + 2 + i * 2
        '   見出しが存在する場合
        If i <> 0 Then
            ' sKouseiNum is the last heading index, i - 1; it is read only when i is not 0.
            sKouseiNum = UBound(arrSinKousein)
        End If

        strWork4 = strKouseiKanriFileName

        ' Checks that the working copy exists before it is edited; a failure is written only to
        ' GSLogOut, not to ErrLogMake.
        If GFlngFopenCk(strWork4) <> 0 Then
            GSLogOut("× 構成管理情報ファイルの有無異常：" & strWork4)
            Exit Function
        End If

        'グループ番号に対するタグを削除
        If Not strFileLineData.strFileCellData(74) = "部分補正" Then
            'テンプレート削除
            strWork4 = strKouseiKanriFileName & Chr(0)
            ' Both file arguments get a trailing Chr(0), the null-terminated form used for every
            ' TagAdds and TempInfoSet call in this function.
            strWork5 = strKouseiKanriFileName & Chr(0)

            ' When cell 74 is not "部分補正", TagAdds receives sWork and the same file as both
            ' arguments, editing kousei_kanri.xml in place.
            lngRet = TagAdds(sWork, strWork4, strWork5, 0)
            If lngRet <> 0 Then
                Call ErrLogMake(-20, intSinseiNum, "")
                Exit Function
            End If
        Else
            ' For "部分補正" records TagAdds is not called. Instead the 申請書属性情報 node under
            ' DataRoot/構成情報 is removed if present, and the file is saved before the template steps
            ' below.
            Dim objDoc As New DOMDocument60
            Dim objRoot As IXMLDOMNode = Nothing
            Dim objWrk As IXMLDOMNode = Nothing

            sReturn = XMLLoad(strKouseiKanriFileName, "DataRoot/構成情報", objDoc, objRoot)
            objWrk = objRoot.selectSingleNode("申請書属性情報")

            If objWrk Is Nothing Then
            Else
                objRoot.removeChild(objWrk)
                sReturn = XMLSave(strKouseiKanriFileName, objDoc)
            End If

            objRoot = Nothing
            objWrk = Nothing
            objDoc = Nothing
        End If

        ' arrTempFileName has one entry per template index, 0 to sTaiouHome.
        ReDim arrTempFileName(sTaiouHome)

        Dim intSinseiDataNum As Integer
        ' intSinseiDataNum is passed on only for code 4950019900032000; other codes pass 0.
        intSinseiDataNum = GetPageMax0032_3(strSinseiFileDatas, 4)
        '   タグの追加(ＥＸＣＥＬシート単位)　該当分
        For sTempCount = 0 To sTaiouHome

            If strFileLineData.strFileCellData(1) = "4950019900032000" Then
                sReturn = MakeSinKouseiInfo(strFileLineData.strFileCellData(1), intSinSetNum, strKouseiUnit, sTempCount, intSinseiDataNum)
            Else
                sReturn = MakeSinKouseiInfo(strFileLineData.strFileCellData(1), intSinSetNum, strKouseiUnit, sTempCount, 0)
            End If

            If sReturn <> 0 Then
                Call ErrLogMake(-18, intSinseiNum, "")
                Exit Function
            End If
            ' strSinKouseiName is not declared in this function. Its value right after each
            ' MakeSinKouseiInfo call is stored as the template file name for that index.
            arrTempFileName(sTempCount) = strSinKouseiName
        Next sTempCount
        '   変数初期化
        sTotalTitleNum = 0
        ' arrKouseiFileName gets i + 1 entries, but only indices 0 to i - 1 are filled; the
        ' renaming loop further down stops at UBound - 1 to match.
        ReDim arrKouseiFileName(i)

        '   タグの追加(ＥＸＣＥＬシート単位)　追加分
        '   見出したデータの件数分実行する
        If i <> 0 Then
            For sTempCount = 0 To sKouseiNum

                '   見出しタイトルの数をカウント
                sTotalTitleNum = sTempCount + 1

                '   見出し毎のタグファイルを作成する
                sReturn = MakeTempKouseiInfo(arrSinKousein(sTempCount), strFileLineData.strFileCellData(1), strTempfile, strSinKouseiGet, sTotalTitleNum, intSinSetNum)
                If sReturn <> 0 Then
                    Call ErrLogMake(-19, intSinseiNum, "")
                    Exit Function
                End If


                arrKouseiFileName(sTempCount) = strSinKouseiGet
                ' Heading results go into strKouseiUnit starting at index sTaiouHome; with
                ' sTaiouHome = 1, the first heading lands at index 1.
                strKouseiUnit.strTempFileName(sTempCount + sTaiouHome) = strTempfile
                strKouseiUnit.strTempKouseiFileName(sTempCount + sTaiouHome) = strSinKouseiGet

            Next sTempCount
        End If

        '   テンプレート情報設定
        For sTempCount = 0 To sTaiouHome
            ' Every upper-case "S" in each template name becomes "kousei", since Replace compares
            ' case-sensitively by default. KouseiAltID is later given the reverse replacement.
            arrTempFileName(sTempCount) = Replace(arrTempFileName(sTempCount), "S", "kousei")
        Next

        ReDim arrTempName(sTaiouHome)
        ReDim arrTempFile2(sTaiouHome)
        ReDim arrTempFile3(sTaiouHome)
        ReDim arrTempFile_TgtFile(sTaiouHome)

        ' Template index 0 is always set up, and its style data goes to TempInfoSet with slot 2.
        ' Slot numbers follow (index + 1) * 2, so index 1 uses 4 and index 2 uses 6.
        Call SetStyleId_Ver_Name(strFileLineData.strFileCellData(1), arrTempName(0), arrTempFile2(0), arrTempFile3(0), 0)
        Call EditSinXmlFileName(arrTempName(0), arrTempFile_TgtFile(0))

        strWork4 = strKouseiKanriFileName
        If GFlngFopenCk(strWork4) <> 0 Then
            GSLogOut("× 構成管理情報ファイルの有無異常：" & strWork4)
            Exit Function
        End If

        strWork4 = strKouseiKanriFileName & Chr(0)
        strWork5 = arrTempFile3(0) & Chr(0)
        strWork6 = arrTempFile_TgtFile(0) & Chr(0)
        strTmpSinPath = arrTempFileName(0) & Chr(0)

        ' TempInfoSet receives the style file, the target file name, the template name and the
        ' working copy, all null-terminated.
        lngRet = TempInfoSet(2, strWork5, strWork6, strTmpSinPath, strWork4)
        If lngRet <> 0 Then
            Call ErrLogMake(-21, intSinseiNum, "")
            Exit Function
        End If

        ' Index 1 is added only for records whose cell 1 matched the listed codes or the special
        ' code.
        If sSinKouseiNum <> 0 Then
            Call SetStyleId_Ver_Name(strFileLineData.strFileCellData(1), arrTempName(1), arrTempFile2(1), arrTempFile3(1), 1)
            Call EditSinXmlFileName(arrTempName(1), arrTempFile_TgtFile(1))

            strWork4 = strKouseiKanriFileName & Chr(0)
            strWork5 = arrTempFile3(1) & Chr(0)
            strWork6 = arrTempFile_TgtFile(1) & Chr(0)
            strTmpSinPath = arrTempFileName(1) & Chr(0)
            lngRet = TempInfoSet(4, strWork5, strWork6, strTmpSinPath, strWork4)
            If lngRet <> 0 Then
                Call ErrLogMake(-21, intSinseiNum, "")
                Exit Function
            End If

            If strFileLineData.strFileCellData(1) = "4950019900032000" Then

                '   スタイルＩＤ、バージョンお情報返却
                '//--- 新しく追加：法定外公共
                '//--- (3) 法定外公共施設管理者同意書
                strTmpSinPath_WithKousei = ""
                ' k walks the extra template indices from 2. With the example counts 2, 1 and 0,
                ' case 2 fills k = 2 and 3 and case 3 fills k = 4, so k ends at 5, one past
                ' sTaiouHome = 4. The arrays sized by sTaiouHome fit exactly as long as the
                ' GetPageMax calls return the same counts as before.
                k = 2
                For sTempCount = 2 To 3

                    Select Case sTempCount
                        Case 2
                            '//--- 新方式（(1)住民票該当事項証明書、(2)外国人登録原票記載事項証明書 ）
                            lngMax = GetPageMax0032_3(strSinseiFileDatas, 4)

                        Case 3
                            '//--- 新方式（(3)本籍・地記載事項証明書 ）
                            lngMax = GetPageMax0032_4_1(strSinseiFileDatas, 4) + GetPageMax0032_4_2(strSinseiFileDatas, 4)

                        Case Else
                            '//--- 旧方式
                            lngMax = 0
                    End Select

                    If lngMax > 0 Then
                        For i2 = 1 To lngMax
                            Call SetStyleId_Ver_Name2(strFileLineData.strFileCellData(1), arrTempName(k), arrTempFile2(k), arrTempFile3(k), sTempCount, i2)
                            Call EditSinXmlFileName(arrTempName(k), arrTempFile_TgtFile(k))

                            ' Builds the folder for this set: the working copy's directory with
                            ' "\XML" replaced by "\RootData(n)", where n = intSinSetNum + 1. For
                            ' the first set (intSinSetNum = 0) that gives RootData(1).
                            strTmpSinPath_WithKousei = Replace(GetPathOnly(strKouseiKanriFileName), "\XML", "\RootData(" & intSinSetNum + 1 & ")")
                            ' The "kousei" to "S" replacement undoes the earlier renaming, so
                            ' KouseiAltID gets the name as MakeSinKouseiInfo produced it. It also
                            ' receives the section (2 or 3) and the page number i2.
                            Call KouseiAltID(Replace(strTmpSinPath_WithKousei & "/" & arrTempFileName(k), "kousei", "S"), sTempCount, i2)

                            strWork4 = strKouseiKanriFileName & Chr(0)
                            strWork5 = arrTempFile3(k) & Chr(0)
                            strWork6 = arrTempFile_TgtFile(k) & Chr(0)
                            strTmpSinPath = arrTempFileName(k) & Chr(0)

                            ' Slot numbers continue the (k + 1) * 2 pattern: k = 2 gives 6 and k =
                            ' 3 gives 8.
                            lngRet = TempInfoSet((k + 1) * 2, strWork5, strWork6, strTmpSinPath, strWork4)

                            If lngRet <> 0 Then
                                Call ErrLogMake(-21, intSinseiNum, "")
                                Exit Function
                            End If
                            k = k + 1
                        Next
                    End If
                Next
            End If

            If sSinKouseiNum <> 1 Then
                '//--- 旧
                Call SetStyleId_Ver_Name(strFileLineData.strFileCellData(1), arrTempName(2), arrTempFile2(2), arrTempFile3(2), 2)
                Call EditSinXmlFileName(arrTempName(2), arrTempFile_TgtFile(2))

                strWork4 = strKouseiKanriFileName & Chr(0)
                strWork5 = arrTempFile3(2) & Chr(0)
                strWork6 = arrTempFile_TgtFile(2) & Chr(0)
                strTmpSinPath = arrTempFileName(2) & Chr(0)
                lngRet = TempInfoSet(6, strWork5, strWork6, strTmpSinPath, strWork4)
                If lngRet <> 0 Then
                    Call ErrLogMake(-21, intSinseiNum, "")
                    Exit Function
                End If
            End If

        End If

        '   タグの追加(見出し単位)
        '   タグファイルが作成されている場合、タグの追加を実行
        If i <> 0 Then
            '   ファイル名ループ
            For sTempCount = 0 To UBound(arrKouseiFileName) - 1
                ' Each "T" in heading file names becomes "kousei", mirroring the "S" renaming of
                ' template names.
                arrKouseiFileName(sTempCount) = Replace(arrKouseiFileName(sTempCount), "T", "kousei")
            Next

            sTotalTitleNum = 0
            For sTempCount = 0 To sKouseiNum
                ' Heading slots continue after the last template slot as sTempCount*2 +
                ' sTaiouHome*2 + 4; with sTaiouHome = 1, the headings get 6, 8 and 10. The title
                ' number passed is sTempCount + 1, because sTotalTitleNum was reset to 0.
                lngRet = SetTempInfo(sTempCount * 2 + (sTaiouHome * 2 + 4), arrSinKousein(sTempCount), arrKouseiFileName(sTempCount), strKouseiKanriFileName, TempNode, CType(sTotalTitleNum + sTempCount + 1, Short), intSinSetNum)
                If lngRet <> 0 Then
                    Call ErrLogMake(-22, intSinseiNum, "")
                    Exit Function
                End If
            Next sTempCount
        End If

        If strFileLineData.strFileCellData(1) = "4950019900032000" Then
            ' Extra information is added only for the special code, after all slots exist and
            ' before the file is reloaded.
            Call SetAddOtherInfo(strKouseiKanriFileName)
        End If

        '//--- 構成管理情報XMLファイル読み込み
        sReturn = XMLLoad(strKouseiKanriFileName, "DataRoot", objXMLDoc, objXMLRtNode)
        ' The whole file is reloaded from DataRoot, so the changes made by the helpers above are
        ' present in objXMLDoc before SetXMLKanri edits it.
        If sReturn <> 0 Then
            Call ErrLogMake(-43, intSinseiNum, "")
            Exit Function
        End If
        Call GSLogOut("構成管理情報ファイルLoad 完了")

        '/// ADD(Ver0.0.4)
        If Trim(strFileLineData.strFileCellData(1)) <> "" Then
            ' strFuzokuFileName is set only when cell 1 is not blank; otherwise SetXMLKanri
            ' receives the unassigned string.
            strFuzokuFileName = GetProceName(strFileLineData.strFileCellData(1))
        End If
        '/// ------------------------------------------
        sReturn = SetXMLKanri(strFileLineData, strFuzokuFileName, objXMLRtNode)
        ' A failure in SetXMLKanri returns -1 without an ErrLogMake entry here.
        If sReturn <> 0 Then
            Exit Function
        End If

        Call GSLogOut(intSinSetNum + 1 & " セット目 構成管理情報ファイル情報設定 完了!")


        ' 証明書発行先証明書設定
        ' 末尾が改行コードの場合削除する
        strKouseiUnit.strSyoumeisyo(0) = strFileLineData.strFileCellData(31)

        ' The check runs twice so that a trailing CR LF pair loses both characters: "abc" & vbCrLf
        ' becomes "abc" & vbCr, then "abc". An empty value matches neither character, so Left is
        ' never given a negative length.
        If Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(13) Or Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(10) Then
            strKouseiUnit.strSyoumeisyo(0) = Left(strKouseiUnit.strSyoumeisyo(0), Len(strKouseiUnit.strSyoumeisyo(0)) - 1)
        End If

        If Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(13) Or Right(strKouseiUnit.strSyoumeisyo(0), 1) = Chr(10) Then
            strKouseiUnit.strSyoumeisyo(0) = Left(strKouseiUnit.strSyoumeisyo(0), Len(strKouseiUnit.strSyoumeisyo(0)) - 1)
        End If

        ' Cells 32 to 35 fill strSyoumeisyo(1) to (4) only when non-blank. For a blank cell the
        ' value already in strKouseiUnit is kept, but it is still trimmed of a trailing CR or LF.
        For sTempCount = 1 To 4
            If Trim(strFileLineData.strFileCellData(31 + sTempCount)) <> "" Then
                strKouseiUnit.strSyoumeisyo(sTempCount) = strFileLineData.strFileCellData(31 + sTempCount)
            End If

            ' 末尾が改行コードの場合削除する
            If Right(strKouseiUnit.strSyoumeisyo(sTempCount), 1) = Chr(13) Or Right(strKouseiUnit.strSyoumeisyo(sTempCount), 1) = Chr(10) Then
                strKouseiUnit.strSyoumeisyo(sTempCount) = Left(strKouseiUnit.strSyoumeisyo(sTempCount), Len(strKouseiUnit.strSyoumeisyo(sTempCount)) - 1)
            End If

            If Right(strKouseiUnit.strSyoumeisyo(sTempCount), 1) = Chr(13) Or Right(strKouseiUnit.strSyoumeisyo(sTempCount), 1) = Chr(10) Then
                strKouseiUnit.strSyoumeisyo(sTempCount) = Left(strKouseiUnit.strSyoumeisyo(sTempCount), Len(strKouseiUnit.strSyoumeisyo(sTempCount)) - 1)
            End If

        Next sTempCount

        Call GSLogOut(intSinSetNum + 1 & " セット目 証明書発行情報設定 完了!")

        '   更新されたXMLファイルを上書き保存
        sReturn = XMLSave(strKouseiKanriFileName, objXMLDoc)
        ' The save writes objXMLDoc, the document changed through objXMLRtNode by SetXMLKanri. The
        ' certificate lines above only change strKouseiUnit and do not touch the XML.
        If sReturn <> 0 Then
            Call ErrLogMake(-47, intSinseiNum, "")
            objXMLRtNode = Nothing
            objXMLDoc = Nothing
            Exit Function
        End If

        '   フォルダを作成して構成情報ファイルを移動
        '   移動先フォルダパス編集（申請を記録するフォルダ名）
        strExpNum = "kousei_01.xml"

        '   フォルダの分けをしないよう修正する
        '   構成情報ファイルの移動
        sReturn = AppointSetFolder(strKouseiKanriFileName, intSinSetNum + 1, strExpNum)
        ' AppointSetFolder receives the set number intSinSetNum + 1 and the fixed name
        ' kousei_01.xml. That name is recorded in strKouseiUnit only after the move succeeds.
        If sReturn <> 0 Then
            Call ErrLogMake(-27, intSinseiNum, "")
            objXMLRtNode = Nothing
            objXMLDoc = Nothing
            Exit Function
        End If
        strKouseiUnit.strKouseiKanriFileName = strExpNum

        Call GSLogOut(intSinSetNum + 1 & " セット目 構成管理情報ファイル作成 完了!")

        objXMLRtNode = Nothing
        objXMLDoc = Nothing
        ' 0 is returned only when every step above has succeeded.
        SetSeparateSignXML = 0

        Exit Function

ErrorHandle:
        ' 変数解放
        objXMLRtNode = Nothing
        objXMLDoc = Nothing

        Call GSLogOut("SetSeparateSignXML(個別ファイル署名形式各構成情報ファイル作成処理) でエラーが発生しました。" & Err.Number & ":" & Err.Description)
        ' VB error 9 (subscript out of range), such as an array index past a ReDim bound, is
        ' logged as -13. Error 53 (file not found) is logged as -11, and any other error as -997
        ' with its description.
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
