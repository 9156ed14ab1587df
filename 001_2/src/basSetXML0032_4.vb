' Turns in-memory row data for the 0032_4 form into one XML file per page. SetXML0032_4 asks
' GetPageMax0032_4 how many pages there are. For each page it copies the empty template XML to a
' page-specific file and fills that file's nodes from the page's row cells through the
' basSetXMLCom writers. It then saves the file, copies it into the set folder and records its name
' in the set unit. GetPageMax0032_4_1 and _2 find the rows holding the '5' and '6' page counts for
' a given set by skipping past the rows counted by basSetXML0032_3.GetLineMax0032_3. A load,
' write, save or copy failure ends the run with -1, and files already made for earlier pages are
' left in place.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MSXML2

''' <summary>
''' 申請書0032_3用の配列オーバーライドモジュール
''' </summary>
''' <remarks>管理ＩＤ：４９５００１９０３２４４８１００１９</remarks>
Module basSetXML0032_4

    Const FileID As String = "495001903244810019"

    ''' <summary>0032_3用に作成された情報をXMLに設定する</summary>
    ''' <param name="strFileLineDatas">設定するファイルデータ配列</param>
    ''' <param name="intSinSetNum">設定する印刷物数</param>
    ''' <param name="strSinseiUnit">設定するデータのセット</param>
    ''' <param name="BaseCnt">ベース数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetXML0032_4(ByRef strFileLineDatas() As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit, ByVal BaseCnt As Integer) As Short
        '   戻り値      :0=成功、0以外=失敗
        '   機能説明    :申請書情報をメモリからXMLファイルに展開する
        '   更新履歴    :VS2008専用

        ' 引数宣言
        '--ローカル変数宣言-----------------------------------
        Dim XMLDom As New DOMDocument60

        Dim XMLNode As IXMLDOMNode      '書き込み用ノード

        Dim strWrite As String          ' 書き込み時項目名文字列
        Dim i As Integer
        Dim Rtn As Short
        Dim j As Integer

        Dim strSinseiXMLFile As String

        Dim FileName As String

        Dim openfilepath As String

        Dim ReturnVal As Short
        ' Running sum of the writer return codes, declared once for the whole run. A nonzero total
        ' is treated as a write failure at the check after the fields.
        Dim SaveVal As Short = 0
        Dim PageMAx As Integer

        XMLNode = Nothing
        ' The result defaults to -1, and only the path that finishes every page sets it to 0.
        ' Every jump to the error label therefore returns -1.
        SetXML0032_4 = -1

        ' The page count comes from the '5' and '6' type rows at the top of the array. With zero
        ' pages the loop is skipped, and the function still logs completion and returns 0.
        PageMAx = GetPageMax0032_4(strFileLineDatas)
        For i = 0 To PageMAx - 1

            strSinseiXMLFile = My.Application.Info.DirectoryPath & "\XML\495001903244810019.xml"
            ' Each page gets its own copy of the template, so filling one page never touches the
            ' template or another page's file. For i=0 the inserted parts are "44" (68 as
            ' two-digit hex) and "00". For i=1 they are "45" and "01". FileCopy overwrites an
            ' existing file of that name.
            FileCopy(strSinseiXMLFile, My.Application.Info.DirectoryPath & "\XML\4950019032" & (i + 68).ToString("X2") & "81" & i.ToString("D2") & "19_01.xml")

            '-------エンプティのＸＭＬファイルをロードする-------------------------------------
            openfilepath = My.Application.Info.DirectoryPath & "\XML\4950019032" & (i + 68).ToString("X2") & "81" & i.ToString("D2") & "19_01.xml"
            ' The load must succeed before any write, because every writer below navigates from
            ' XMLNode, the node returned here under the "DataRoot" root.
            ReturnVal = basXMLAccess.XMLLoad(openfilepath, "DataRoot", XMLDom, XMLNode)
            If ReturnVal <> 0 Then   'ロード
                Call ErrLogMake(-42, intSinseiNum, "")
                GoTo SetXMLErr_Renamed
            End If

            strWrite = "A-810019-001_1/"

            ' Header cells 3 to 11 of row i map one-to-one to the report year, sheet counts and
            ' labour insurance number parts. Column 2 holds the page type that the page counters
            ' read.
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(3)), strWrite & "報告年度/年号", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(4)), strWrite & "報告年度/年度", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(5)), strWrite & "様式総枚数", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(6)), strWrite & "様式枚数", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(7)), strWrite & "労働保険番号/府県", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(8)), strWrite & "労働保険番号/所掌", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(9)), strWrite & "労働保険番号/管轄", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(10)), strWrite & "労働保険番号/基幹番号", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(11)), strWrite & "労働保険番号/枝番号", XMLNode)


            ' 明細（事業所内複製）
            For j = 0 To 9
                ' Each page has ten detail entries of 15 cells each, starting at cell 12. Entry j
                ' uses cells 12+j*15 to 26+j*15 and is written to occurrence j+1 of the 明細
                ' element. For example, j=2 uses cells 42 to 56 as entry 3, and j=9 ends at cell
                ' 161, just before the totals.
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(12 + j * 15)), strWrite & "明細", j + 1, "整理番号", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(13 + j * 15)), strWrite & "明細", j + 1, "氏名", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(14 + j * 15)), strWrite & "明細", j + 1, "給付基礎日額", XMLNode)
                ' The date parts go under nested paths, but still with occurrence j+1, so each
                ' entry's start and end dates stay inside their own 明細 element.
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(15 + j * 15)), strWrite & "明細/加入開始年月日", j + 1, "年号", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(16 + j * 15)), strWrite & "明細/加入開始年月日", j + 1, "年", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(17 + j * 15)), strWrite & "明細/加入開始年月日", j + 1, "月", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(18 + j * 15)), strWrite & "明細/加入開始年月日", j + 1, "日", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(19 + j * 15)), strWrite & "明細/加入終了年月日", j + 1, "年号", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(20 + j * 15)), strWrite & "明細/加入終了年月日", j + 1, "年", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(21 + j * 15)), strWrite & "明細/加入終了年月日", j + 1, "月", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(22 + j * 15)), strWrite & "明細/加入終了年月日", j + 1, "日", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(23 + j * 15)), strWrite & "明細", j + 1, "特例による理由", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(24 + j * 15)), strWrite & "明細", j + 1, "加入月数", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(25 + j * 15)), strWrite & "明細", j + 1, "一月の算定基礎額", XMLNode)
                SaveVal += basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineDatas(i).strFileCellData(26 + j * 15)), strWrite & "明細", j + 1, "特算定基礎額", XMLNode)
            Next

            ' Totals, application date, recipient and employer fields sit at fixed cells 162 to
            ' 175, right after the detail block.
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(162)), strWrite & "合計/特別加入者数", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(163)), strWrite & "合計/計_特算定基礎額", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(164)), strWrite & "申請年月日/年号", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(165)), strWrite & "申請年月日/年", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(166)), strWrite & "申請年月日/月", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(167)), strWrite & "申請年月日/日", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(168)), strWrite & "あて先", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(169)), strWrite & "事業主/郵便番号/配達局番号", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(170)), strWrite & "事業主/郵便番号/町域番号", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(171)), strWrite & "事業主/電話番号/市外局番", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(172)), strWrite & "事業主/電話番号/市内局番", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(173)), strWrite & "事業主/電話番号/加入者番号", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(174)), strWrite & "事業主/住所", XMLNode)
            SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(175)), strWrite & "事業主/氏名", XMLNode)

            ' The comment cell is optional. Rows with only 176 cells (indexes 0 to 175) skip it
            ' instead of failing with an index error.
            If strFileLineDatas(i).strFileCellData.Length > 176 Then
                SaveVal += basSetXMLCom.SetXMLItemWrite(Trim(strFileLineDatas(i).strFileCellData(176)), strWrite & "コメント欄", XMLNode)
            End If

            ' Checked once per page after all writes, so a failing field does not stop later
            ' fields of the same page from being attempted.
            If SaveVal <> 0 Then
                Call ErrLogMake(-40, intSinseiNum, "")
                XMLNode = Nothing
                XMLDom = Nothing
                GoTo SetXMLErr_Renamed
            End If

            ' XMLにファイルを書き込む
            ReturnVal = basXMLAccess.XMLSave(openfilepath, XMLDom)
            ' The save writes back to the same per-page path that was loaded, leaving the template
            ' untouched.
            If ReturnVal <> 0 Then
                Call ErrLogMake(-46, intSinseiNum, "")
                XMLNode = Nothing
                XMLDom = Nothing
                GoTo SetXMLErr_Renamed
            End If

            'ファイル名取得
            FileName = basIkkatuRun.GetFileName(openfilepath)
            ' 新申請書ファイル用セットフォルダへコピー
            Rtn = basIkkatuRun.AppointSetFolder(openfilepath, intSinSetNum + 1, FileName)
            ' The folder index passed is intSinSetNum + 1, the same set number printed in the
            ' completion log.
            If Rtn <> 0 Then
                Call ErrLogMake(-41, intSinseiNum, "")
                XMLNode = Nothing
                XMLDom = Nothing
                GoTo SetXMLErr_Renamed
            End If

            'MakeのBaseCnt反映
            strSinseiUnit.strTempFileName(BaseCnt + i) = FileName

        Next i

        ' Reached only after every page was saved and copied. Page i's file name was stored at
        ' slot BaseCnt + i, after the files already recorded for the set. For example, BaseCnt 3
        ' with two pages fills slots 3 and 4.
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        XMLNode = Nothing
        XMLDom = Nothing

        SetXML0032_4 = 0
        Exit Function

        ' エラー時処理
SetXMLErr_Renamed:
        ' The result is still -1 from the start, and the specific error code was already logged
        ' before the jump.
        Exit Function

    End Function

    ''' <summary>0032_4のLine数を取得する</summary>
    ''' <param name="strSinseiFileDatas">ファイル情報配列</param>
    ''' <returns></returns>
    ''' <remarks>セット数は考慮していない</remarks>
    Private Function GetPageMax0032_4(ByRef strSinseiFileDatas() As basIkkatuRun.T_FileData) As Integer

        ' 返り値      :整数＝0032_4の枚数、＝０なら該当ページなし
        ' 機能説明    :0032_4のページ数を求める

        GetPageMax0032_4 = 0

        '処理中ページ数
        Dim IPage As Integer = 0

        '5枚目
        Try
            ' Rows are read from the start of the array, regardless of the set. If row 0 has type
            ' '5' and a numeric cell 5, that count becomes the page total. Any exception, such as
            ' a row with too few cells, is swallowed and leaves the total unchanged.
            If strSinseiFileDatas.Length > IPage AndAlso strSinseiFileDatas(IPage).strFileCellData(2) = "5" AndAlso IsNumeric(strSinseiFileDatas(IPage).strFileCellData(5)) Then
                GetPageMax0032_4 = GetPageMax0032_4 + CInt(strSinseiFileDatas(IPage).strFileCellData(5))
            End If
        Catch ex As Exception
        End Try

        '6枚目
        Try
            ' The '6' row is expected right after the '5' pages, so the count so far doubles as
            ' its row index. For example, if row 0 is '5' with count 2, row 2 is checked, and a
            ' '6' count of 1 there gives 3. If row 0 is not a '5' row, row 0 itself is tested for
            ' '6'.
            IPage = GetPageMax0032_4
            If strSinseiFileDatas.Length > IPage AndAlso strSinseiFileDatas(IPage).strFileCellData(2) = "6" AndAlso IsNumeric(strSinseiFileDatas(IPage).strFileCellData(5)) Then
                GetPageMax0032_4 = GetPageMax0032_4 + CInt(strSinseiFileDatas(IPage).strFileCellData(5))
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>0032_4が何ページ目から書かれているかを求める</summary>
    ''' <param name="strSinseiFileDatas">ファイル情報配列</param>
    ''' <returns></returns>
    ''' <remarks>セット数で指定された５枚目、６枚目などの時が返される</remarks>
    Public Function GetPageMax0032_4_1(ByRef strSinseiFileDatas() As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short) As Integer

        ' 返り値      :整数＝0032_4の枚数、＝０なら該当ページなし
        ' 機能説明    :0032_4のページ数を求める

        GetPageMax0032_4_1 = 0

        ' For a set, the '5' count row comes after one row per earlier set (intSinSetNum - 1) plus
        ' the 0032_3 lines of this set.
        Dim p5PageRow As Integer = (intSinSetNum - 1)

        ' For example, set 1 with 3 lines of 0032_3 gives row 3.
        p5PageRow = p5PageRow + basSetXML0032_3.GetLineMax0032_3(strSinseiFileDatas, intSinSetNum)

        '5枚目
        Try
            ' Only the '5' count is returned, not a running total. It is 0 if the row is out of
            ' range, of another type or non-numeric, and an exception while reading the row also
            ' leaves 0.
            If strSinseiFileDatas.Length > p5PageRow AndAlso strSinseiFileDatas(p5PageRow).strFileCellData(2) = "5" AndAlso IsNumeric(strSinseiFileDatas(p5PageRow).strFileCellData(5)) Then
                GetPageMax0032_4_1 = CInt(strSinseiFileDatas(p5PageRow).strFileCellData(5))
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>0032_4が何ページ目から書かれているかを求める</summary>
    ''' <param name="strSinseiFileDatas">ファイル情報配列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPageMax0032_4_2(ByRef strSinseiFileDatas() As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short) As Integer

        ' 返り値      :整数＝0032_4の枚数、＝０なら該当ページなし
        ' 機能説明    :0032_4のページ数を求める

        GetPageMax0032_4_2 = 0

        ' The '6' count row follows the set offset, the 0032_3 lines and then the '5' pages.
        Dim p6PageRow As Integer = (intSinSetNum - 1)
        p6PageRow = p6PageRow + basSetXML0032_3.GetLineMax0032_3(strSinseiFileDatas, intSinSetNum)
        ' For example, set 1 with 3 lines of 0032_3 and a '5' count of 2 gives row 5. If there is
        ' no '5' row, GetPageMax0032_4_1 adds 0, and the '6' row is looked for where the '5' row
        ' would be.
        p6PageRow = p6PageRow + GetPageMax0032_4_1(strSinseiFileDatas, intSinSetNum)

        '6枚目
        Try
            ' Returns the '6' count alone, or 0 when the row is absent, of another type,
            ' non-numeric or throws while being read.
            If strSinseiFileDatas.Length > p6PageRow AndAlso strSinseiFileDatas(p6PageRow).strFileCellData(2) = "6" AndAlso IsNumeric(strSinseiFileDatas(p6PageRow).strFileCellData(5)) Then
                GetPageMax0032_4_2 = CInt(strSinseiFileDatas(p6PageRow).strFileCellData(5))
            End If
        Catch ex As Exception
        End Try
    End Function
End Module
