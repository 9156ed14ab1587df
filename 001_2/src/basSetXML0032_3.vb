' Builds one XML application file per page of up to five records from batch file data. For each
' page it copies a template XML, fills its 様式 nodes item by item from consecutive records, saves
' it, and moves it into the set folder, recording the file name in the set unit. The record count
' comes from cell 3 of record 0, and pages take records 0–4, 5–9 and so on. GetLineMax0032_3 and
' GetPageMax0032_3 compute a line count and page count on their own, from a chosen record whose
' cell 2 is "4". A failure logs an error code and returns -1, and pages finished before it stay on
' disk.
Option Strict Off
Option Explicit On

Module basSetXML0032_3
    '***************************************************************************************
    '*
    '*  機能      :   XML出力処理（ 申請書(登録異動申請書)ファイル ）
    '*
    '*  パラメータ:   ARG1  - (WK) 申請書ファイルデータ
    '*                ARG2  - (I ) 申請書セット目
    '*                ARG3  - (I ) 一括申請対象ファイル情報
    '*
    '*  戻り値　　:   0     - 正常終了
    '*                0以外 - エラー
    '*
    '*  備考      :   なし
    '*
    '***************************************************************************************

    Private Const FileID As String = "495001903203810018"


    ''' <summary>
    ''' Reads strFileLineDatas from index 0 upward and treats intSinSetNum as zero-based, since the
    ''' set folder and the log use intSinSetNum + 1. Each record's cells are laid out as follows:
    ''' cells 3–9 are the header, and cells 10–89 are ten detail rows of eight cells each, with row
    ''' k using 10+8k to 17+8k (row 9 uses 82–89). Cells 90–109 hold the date, addressee, employer
    ''' and association items, and an optional cell 110 holds the comment.
    ''' </summary>
    Public Function SetXML0032_3(ByRef strFileLineDatas() As basIkkatuRun.T_FileData, _
                          ByVal intSinSetNum As Short, _
                          ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        Dim intRecCnt As Integer
        ' Running total of every item-write return value; it starts at 0 and is checked once per
        ' page.
        Dim intErrNo As Short
        Dim intRetNo As Short
        ' Total number of records to output, taken from cell 3 of the first record.
        Dim lngLineMax As Integer
        ' Number of 様式 nodes filled on the current page: 5, or fewer on the last page.
        Dim lngNodeMax As Integer

        ' XMLファイル
        Dim objTargetXML As New MSXML2.DOMDocument60
        '----------------------------------------------------------------
        '当月XMLドキュメント
        Dim objLifeNode As MSXML2.IXMLDOMNode
        '----------------------------------------------------------------
        '様式データ
        Dim objSansyouNode As MSXML2.IXMLDOMNode
        '帳票毎ドキュメント
        Dim objSansyouList As MSXML2.IXMLDOMNodeList
        Dim lngNodeLp As Integer
        Dim strNodeNm As String

        ' Page count, found by rounding lngLineMax / 5 up; it tells the last page apart when
        ' lngNodeMax is set.
        Dim lngPageMax As Integer
        Dim lngPageNum As Integer
        ' One-based index of the first record on the current page, stepping by 5.
        Dim lngPageCnt As Integer
        Dim intPageLine As Integer
        Dim strComFileName As String
        ' Full path of the page's working XML file, used for load, save and move.
        Dim strParam As String


        ' Defaults to failure, so every jump to the exit label returns -1. Only the end of a full
        ' run sets 0.
        SetXML0032_3 = -1

        '行数取得
        lngLineMax = CInt(strFileLineDatas(0).strFileCellData(3))

        ' ページ数取得
        lngPageMax = (lngLineMax + (5 - 1)) \ 5

        ' With 12 lines, lngPageCnt takes 1, 6 and 11. With 0 lines the loop never runs, and the
        ' function logs completion and returns 0.
        For lngPageCnt = 1 To lngLineMax Step 5

            ' Maps the first record to a one-based page number: 1→1, 6→2, 11→3.
            lngPageNum = (lngPageCnt + (5 - 1)) \ 5

            '-------------------------------------------------------------------------------
            '   単一帳票化対応　2012.03.14
            '-------------------------------------------------------------------------------
            ' コピー

            strComFileName = My.Application.Info.DirectoryPath + "\XML\" + FileID + ".xml"
            ' The page file name is "4950019032" + hex(page+2) + "81" + (page-1) as two digits +
            ' "18" + "_01.xml". For page 1 this gives "03" and "00", which is exactly FileID, so
            ' the name is FileID + "_01.xml". Page 2 gives "...03204810118_01.xml". Both middle
            ' segments stay two digits only while the page number is at most 100.
            FileCopy(strComFileName, My.Application.Info.DirectoryPath + "\XML\" + "4950019032" + (lngPageNum + 2).ToString("X2") + "81" + (lngPageNum - 1).ToString("D2") + "18" + "_" + "01.xml")
            '不具合修正 2012.3.19 START
            strParam = My.Application.Info.DirectoryPath + "\XML\" + "4950019032" + (lngPageNum + 2).ToString("X2") + "81" + (lngPageNum - 1).ToString("D2") + "18" + "_" + "01.xml"
            '不具合修正 2012.3.19 END
            ' XMLドキュメント ロード

            intRetNo = basXMLAccess.XMLLoad(strParam, "DataRoot", objTargetXML, objLifeNode)

            ' If the copied file cannot be loaded under the DataRoot root, error -42 is logged and
            ' the function returns -1.
            If intRetNo <> 0 Then
                basErrLogMake.ErrLogMake(-42, intSinseiNum, "")    ' エラーログファイル作成
                GoTo exit_SetXML0032_3
            End If

            '-------------------------------------------------------------------------------
            '変数の初期化
            objSansyouList = objLifeNode.selectNodes("A-810018-001_1/様式")

            ' With an empty prefix, every item path below is relative to the current 様式 node or,
            ' for the comment, to the document node.
            strNodeNm = ""

            ' 行数(残り行数)
            If lngPageNum < lngPageMax Then
                ' Not the last page, so all five nodes are filled. This needs the template to hold
                ' at least five 様式 nodes under A-810018-001_1, because item(0) to item(4) are
                ' read.
                lngNodeMax = 5
            Else
                ' Last page takes the remainder. With 12 lines, page 3 starts at 11, so 12 - 10 =
                ' 2 nodes. With 10 lines, page 2 gets 10 - 5 = 5 nodes. Nodes beyond this count
                ' keep the template's content.
                lngNodeMax = lngLineMax - (lngPageCnt - 1)
            End If

            ' Node n on a page reads record (lngPageCnt-1)+(n-1). For example, page 2, node 3
            ' reads index 5 + 2 = 7, the eighth record. Each detail row is written with index
            ' intPageLine + 1, so rows are numbered 1–10.
            For lngNodeLp = 1 To lngNodeMax

                '-----------------------------------------------------------------------
                ' 申請書情報（１頁毎）
                '-----------------------------------------------------------------------
                objSansyouNode = objSansyouList.item(lngNodeLp - 1)

                ' レコードカウント
                intRecCnt = (lngPageCnt - 1) + (lngNodeLp - 1)

                ' 様式総枚数
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(3)), _
                            strNodeNm & "様式総枚数", objSansyouNode)


                ' 様式枚数
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(4)), _
                            strNodeNm & "様式枚数", objSansyouNode)
                ' 労働保険番号/府県
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(5)), _
                            strNodeNm & "労働保険番号/府県", objSansyouNode)


                '労働保険番号/所掌
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(6)), _
                            strNodeNm & "労働保険番号/所掌", objSansyouNode)

                '労働保険番号/管轄
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(7)), _
                            strNodeNm & "労働保険番号/管轄", objSansyouNode)

                '労働保険番号/基幹番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(8)), _
                            strNodeNm & "労働保険番号/基幹番号", objSansyouNode)

                '労働保険番号/枝番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(9)), _
                           strNodeNm & "労働保険番号/枝番号", objSansyouNode)

                '10（X-1）付加情報/（新規継続該当しない）/特別加入者一覧/明細
                For intPageLine = 0 To 9

                    '明細/前年度整理番号
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(10 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "前年度整理番号", objSansyouNode)

                    '明細/特別加入者氏名
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(11 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "特別加入者氏名", objSansyouNode)

                    '明細/派遣者区分
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(12 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "派遣者区分", objSansyouNode)

                    '明細/派遣先国名
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(13 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "派遣先国名", objSansyouNode)

                    '明細/前年度給付基礎日額
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(14 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "前年度給付基礎日額", objSansyouNode)

                    '明細/給付基礎日額区分
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(15 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "給付基礎日額区分", objSansyouNode)

                    '明細/新年度給付基礎日額
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(16 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "新年度給付基礎日額", objSansyouNode)

                    '明細/新年度整理番号
                    intErrNo = intErrNo + _
                             basSetXMLCom.SetXMLItemAcc2(2, _
                             Trim(strFileLineDatas(intRecCnt).strFileCellData(17 + (intPageLine * 8))), _
                             strNodeNm & "明細", intPageLine + 1, "新年度整理番号", objSansyouNode)

                Next intPageLine

                '9（X-1）申請年月日/年号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(90)), _
                            strNodeNm & "申請年月日/年号", objSansyouNode)

                '9（X-1）申請年月日/年
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(91)), _
                            strNodeNm & "申請年月日/年", objSansyouNode)

                '9（X-1）申請年月日/月
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(92)), _
                            strNodeNm & "申請年月日/月", objSansyouNode)

                '9（X-1）申請年月日/日
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(93)), _
                            strNodeNm & "申請年月日/日", objSansyouNode)

                '9（X-1）あて先
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(94)), _
                            strNodeNm & "あて先", objSansyouNode)

                '9（X-1）事業主/郵便番号/配達局番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(95)), _
                            strNodeNm & "事業主/郵便番号/配達局番号", objSansyouNode)

                '9（X-1）事業主/郵便番号/町域番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(96)), _
                            strNodeNm & "事業主/郵便番号/町域番号", objSansyouNode)

                '9（X-1）事業主/電話番号/市外局番
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(97)), _
                            strNodeNm & "事業主/電話番号/市外局番", objSansyouNode)

                '9（X-1）事業主/電話番号/市内局番
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(98)), _
                            strNodeNm & "事業主/電話番号/市内局番", objSansyouNode)

                '9（X-1）事業主/電話番号/加入者番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(99)), _
                            strNodeNm & "事業主/電話番号/加入者番号", objSansyouNode)

                '9（X-1）事業主/住所
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(100)), _
                            strNodeNm & "事業主/住所", objSansyouNode)

                '9（X-1）事業主/氏名
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(101)), _
                            strNodeNm & "事業主/氏名", objSansyouNode)

                '9（X-1）事務組合/郵便番号/配達局番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(102)), _
                            strNodeNm & "事務組合/郵便番号/配達局番号", objSansyouNode)

                '9（X-1）事務組合/郵便番号/町域番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(103)), _
                            strNodeNm & "事務組合/郵便番号/町域番号", objSansyouNode)

                '9（X-1）事務組合/電話番号/市外局番
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(104)), _
                            strNodeNm & "事務組合/電話番号/市外局番", objSansyouNode)

                '9（X-1）事務組合/電話番号/市内局番
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(105)), _
                            strNodeNm & "事務組合/電話番号/市内局番", objSansyouNode)

                '9（X-1）事務組合/電話番号/加入者番号
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(106)), _
                            strNodeNm & "事務組合/電話番号/加入者番号", objSansyouNode)

                '9（X-1）事務組合/住所
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(107)), _
                            strNodeNm & "事務組合/住所", objSansyouNode)

                '9（X-1）事務組合/名称
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(108)), _
                            strNodeNm & "事務組合/名称", objSansyouNode)

                '9（X-1）事務組合/氏名
                intErrNo = intErrNo + _
                         basSetXMLCom.SetXMLItemWrite( _
                         Trim(strFileLineDatas(intRecCnt).strFileCellData(109)), _
                            strNodeNm & "事務組合/氏名", objSansyouNode)

                ' The comment field is written once per page, from that page's first record. It
                ' goes under the document's A-810018-001_1 node, not the 様式 node. It is written
                ' only when the record has a cell 110, meaning more than 110 cells; otherwise the
                ' template's value is left as is.
                If lngNodeLp = 1 Then
                    If strFileLineDatas(intRecCnt).strFileCellData.Length > 110 Then
                        '4（Ⅰ）コメント欄
                        intErrNo = intErrNo + _
                                 basSetXMLCom.SetXMLItemWrite( _
                                 Trim(strFileLineDatas(intRecCnt).strFileCellData(110)), _
                                    strNodeNm & "A-810018-001_1/コメント欄", objLifeNode)
                    End If
                End If

            Next lngNodeLp

            ' Any nonzero total of the item writes logs error -40 and stops before saving. The
            ' copied file then stays on disk unsaved. The total is not reset between pages, but a
            ' page only gets past this check when it is 0.
            If intErrNo <> 0 Then
                ' Error code -40 marks a failed item write. intSinseiNum is passed through
                ' unchanged to the log.
                basErrLogMake.ErrLogMake(-40, intSinseiNum, "")    ' エラーログファイル作成
                objSansyouNode = Nothing
                objTargetXML = Nothing
                GoTo exit_SetXML0032_3
            End If

            ' XMLドキュメント セーブ
            intRetNo = basXMLAccess.XMLSave(strParam, objTargetXML)
            ' Save failure logs -46. Earlier pages are already saved and moved, and they stay that
            ' way.
            If intRetNo <> 0 Then
                basErrLogMake.ErrLogMake(-46, intSinseiNum, "")    ' エラーログファイル作成
                objSansyouNode = Nothing
                objTargetXML = Nothing
                GoTo exit_SetXML0032_3
            End If

            '2011/05/06 START
            ' XMLセットフォルダ内へファイル移動
            strComFileName = basIkkatuRun.GetFileName((strParam))

            ' strComFileName now holds the bare file name from GetFileName. The file goes to set
            ' folder intSinSetNum + 1, and the same name is then stored in strTempFileName at the
            ' one-based page number, so that array needs slots up to lngPageMax.
            intRetNo = basIkkatuRun.AppointSetFolder(strParam, CShort(intSinSetNum + 1), strComFileName)
            ' Move failure logs -41 and returns -1.
            If intRetNo <> 0 Then
                basErrLogMake.ErrLogMake(-41, intSinseiNum, "")             ' エラーログファイル作成
                objSansyouNode = Nothing
                objTargetXML = Nothing
                GoTo exit_SetXML0032_3
            End If
            '2011/05/06 

            ' 一時ファイル名（ ファイル名(一覧) + ファイル名(ログ) ）
            strSinseiUnit.strTempFileName(lngPageNum) = strComFileName
        Next lngPageCnt

        ' Set number shown one-based, to match the folder number used for the moves.
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        objSansyouNode = Nothing
        objTargetXML = Nothing
        ' Reached only after every page has been filled, saved and moved.
        SetXML0032_3 = 0

        '#################################################################################
exit_SetXML0032_3:
        Exit Function
    End Function

    ''' <summary>
    ''' Reads the record at index intSinSetNum - 1, so here intSinSetNum is taken as one-based.
    ''' Returns cell 3 as the line count only when cell 2 is "4" and cell 3 is numeric; in every
    ''' other case it returns 0.
    ''' </summary>
    Public Function GetLineMax0032_3(ByRef strSinseiFileDatas() As basIkkatuRun.T_FileData, _
                    ByVal intSinSetNum As Short) As Integer
        Dim intCnt As Integer
        Dim lngLineMax As Integer

        lngLineMax = 0
        ' With intSinSetNum = 0, intCnt is -1. Length > -1 holds, so the index throws, the
        ' exception is caught, and the result is 0.
        intCnt = intSinSetNum - 1

        ' Any exception here, such as a bad index, a missing cell array or a cell index past its
        ' end, leaves lngLineMax at 0 and is swallowed.
        Try
            '  総枚数ごとに最大行数を設定する
            If strSinseiFileDatas.Length > intCnt AndAlso
               strSinseiFileDatas(intCnt).strFileCellData(2) = "4" AndAlso
               IsNumeric(strSinseiFileDatas(intCnt).strFileCellData(3)) Then

                ' CInt rounds numeric text with a fraction, so "12.5" becomes 12. Text beyond the
                ' Integer range throws an overflow exception, which is caught, and the result is
                ' 0.
                lngLineMax = CInt(strSinseiFileDatas(intCnt).strFileCellData(3))
            End If

        Catch ex As Exception

        End Try

        Return lngLineMax
    End Function

    ''' <summary>
    ''' Page count is the line count divided by 5 and rounded up, using the same formula as
    ''' SetXML0032_3: 12→3, 10→2, 0→0. The line count comes from GetLineMax0032_3, so its zero cases
    ''' carry through as 0 pages.
    ''' </summary>
    Public Function GetPageMax0032_3(ByRef strSinseiFileDatas() As basIkkatuRun.T_FileData, _
                    ByVal intSinSetNum As Short) As Integer
        Dim lngLineMax As Integer
        Dim lngPageMax As Integer

        ' 行数取得
        lngLineMax = GetLineMax0032_3(strSinseiFileDatas, intSinSetNum)

        ' ページ数取得
        lngPageMax = (lngLineMax + (5 - 1)) \ 5

        ' Returns 0 whenever GetLineMax0032_3 returned 0.
        Return lngPageMax
    End Function
End Module
