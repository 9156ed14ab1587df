' Builds one application XML file from one input row. It copies a fixed template to a working file
' under the XML folder next to the executable and loads it. It then writes each non-blank cell of
' strFileLineData into a fixed element path under the node XMLLoad returns, saves the file, and
' hands it to AppointSetFolder for the current set. The order is fixed: load before any write, all
' writes before the single error check, save before placement, and placement before the file name
' is recorded. Every write result is added to one counter, so one bad cell stops the save but not
' the remaining writes. Each failing stage logs its own ErrLogMake code and returns -1. Success
' stores the file name in strSinseiUnit, logs a completion line and returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
''' <summary>
''' A Module, so SetXML0028 is shared and can be called without creating an instance.
''' </summary>
Module basSetXML0028
    ''' <summary>
    ''' Returns 0 on success and -1 on every handled failure, so the specific cause is visible only
    ''' through the ErrLogMake code. strFileLineData is only read, even though it is ByRef.
    ''' strSinseiUnit is ByRef because its strSinseiFileName is set on success. intSinSetNum is
    ''' passed on and logged as intSinSetNum + 1, so a value of 2 is reported as set 3.
    ''' </summary>
    Public Function SetXML0028(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        ' Running total of every XMLItemWrite result. It starts at 0 because VB initializes Short
        ' locals to zero, and it must still be 0 after all writes for the file to be saved.
        Dim lngCnt As Short
        ' Holds the latest helper return code and is reused for load, each item write, save and
        ' placement, so each value is tested or added right after its call, before the next call
        ' overwrites it.
        Dim intRtn As Short

        ' MSXML 6 DOM that XMLLoad fills and XMLSave writes back. It lives only for this call, and
        ' the reference is dropped on each exit that follows a successful load.
        Dim xmlDom As New MSXML2.DOMDocument60 'Xmlドキュメントオブジェクトの作成

        ' Set only by the XMLLoad call. Every item path below is passed together with this node.
        Dim objRoot As MSXML2.IXMLDOMNode

        ' Template and working paths both sit in the XML folder beside the executable, so that
        ' folder and the template must exist at run time.
        Dim copyFrom As String '雛形ファイル
        Dim copyTo As String '申請用ファイルパス

        ' Holds the working copy path itself. This is the file that is loaded, overwritten by
        ' XMLSave and passed to AppointSetFolder.
        Dim backupFileName As String 'バックアップファイル名
        ' Bare file name of the working copy, shared by AppointSetFolder and strSinseiUnit so both
        ' refer to the same name.
        Dim xmlFileName As String

        '初期設定
        objRoot = Nothing

        ' Default result. Every Exit Function before the final assignment leaves -1, so a caller
        ' only has to test for 0.
        SetXML0028 = -1

        '雛形ファイルから放り込み先にコピーする
        copyFrom = My.Application.Info.DirectoryPath & "\XML\495001902801810004.xml"
        ' The working name is the same for every set, so each call copies the template to this one
        ' path before editing it.
        copyTo = My.Application.Info.DirectoryPath & "\XML\495001902801810004_01.xml"
        ' Copying first keeps the template itself unchanged; every edit and the later save go to
        ' copyTo.
        FileCopy(copyFrom, copyTo)
        backupFileName = copyTo

        'xml用の処理ファイルを開く
        intRtn = XMLLoad(backupFileName, "DataRoot/A-810004-001_1", xmlDom, objRoot)
        ' A nonzero XMLLoad result is treated as failure before any item is written: code -42 is
        ' logged and the function returns -1, leaving the unedited copy on disk.
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Every block below follows one rule. A cell that is empty or only spaces after Trim is
        ' skipped, so the template element keeps its existing content. A non-blank cell is passed
        ' untrimmed to XMLItemWrite with a fixed element path. Dates span four cells in the order
        ' 年号, 年, 月, 日, e.g. cells 3 to 6 for 申請年月日.
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), "申請年月日/年号", objRoot)
            ' Adding instead of exiting lets every remaining cell still be written. For example,
            ' results 0, 1 and 0 give lngCnt 1, and the save is refused later.
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), "申請年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), "申請年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), "申請年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' The postal code is written in two parts, 配達局番号 and 町域番号, from cells 7 and 8. The same
        ' split recurs for cells 72 to 73 and 107 to 108 under other paths.
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), "あて先郵便番号/配達局番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), "あて先郵便番号/町域番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), "あて先住所", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), "あて先", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 11 to 15 fill the five parts of 労働保険番号 with no group prefix. Cells 101 to 105
        ' later fill the same five parts under 事業/, so these are different elements.
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), "労働保険番号/府県", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), "労働保険番号/所掌", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), "労働保険番号/管轄", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), "労働保険番号/基幹番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), "労働保険番号/枝番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 16 to 19 fill children of 各種区分; a slash in the path separates parent and child
        ' element names.
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), "各種区分/管轄_2", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), "各種区分/保険関係", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), "各種区分/業種", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), "各種区分/産業分類", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 20 to 23 are the four-part 事業廃止等年月日, laid out like the other dates.
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), "事業廃止等年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), "事業廃止等年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), "事業廃止等年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), "事業廃止等年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Headcount cells 24 to 26 go to elements with no group prefix. Their text is passed as
        ' written, with no numeric check in this function.
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), "常時使用労働者数", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), "雇用保険被保険者数", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), "免除対象高年齢労働者数", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 27 to 48 all go under 確定保険料算定内訳: start date in 27 to 30, end date in 31 to 34,
        ' then groups of amount, rate and premium such as cells 35 to 37. Nothing is computed from
        ' the rate here; each value is copied cell by cell.
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), "確定保険料算定内訳/算定開始年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), "確定保険料算定内訳/算定開始年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), "確定保険料算定内訳/算定開始年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), "確定保険料算定内訳/算定開始年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), "確定保険料算定内訳/算定終了年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), "確定保険料算定内訳/算定終了年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), "確定保険料算定内訳/算定終了年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), "確定保険料算定内訳/算定終了年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' The amount, rate and premium for each category sit in consecutive cells, so the cell
        ' order must match the input layout exactly.
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), "確定保険料算定内訳/労働算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), "確定保険料算定内訳/労働保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), "確定保険料算定内訳/労働保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), "確定保険料算定内訳/労災算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), "確定保険料算定内訳/労災保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), "確定保険料算定内訳/労災保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), "確定保険料算定内訳/雇用適用算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), "確定保険料算定内訳/未申告区分", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), "確定保険料算定内訳/高年齢算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), "確定保険料算定内訳/高年齢保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), "確定保険料算定内訳/高年齢保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), "確定保険料算定内訳/対象者算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(47), "確定保険料算定内訳/対象者保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), "確定保険料算定内訳/対象者保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 49 to 51 are the 拠出金 amount, rate and sum, also written as given.
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), "拠出金/一般拠出金算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), "拠出金/一般拠出金率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), "拠出金/一般拠出金額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 52 to 71 fill 概算保険料算定内訳, using the same start and end date layout as the 確定 group,
        ' followed by its own amount fields.
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(52), "概算保険料算定内訳/算定開始年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), "概算保険料算定内訳/算定開始年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), "概算保険料算定内訳/算定開始年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), "概算保険料算定内訳/算定開始年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), "概算保険料算定内訳/算定終了年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), "概算保険料算定内訳/算定終了年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), "概算保険料算定内訳/算定終了年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), "概算保険料算定内訳/算定終了年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' メリット区分 for the 概算 group comes from cell 60. The 確定 group's メリット区分 is read separately,
        ' from optional cell 135 near the end.
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), "概算保険料算定内訳/メリット区分", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), "概算保険料算定内訳/労働算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(62), "概算保険料算定内訳/労働保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), "概算保険料算定内訳/労働保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), "概算保険料算定内訳/労災算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), "概算保険料算定内訳/労災保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), "概算保険料算定内訳/労災保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(67), "概算保険料算定内訳/雇用適用算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(68), "概算保険料算定内訳/高年齢算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(69), "概算保険料算定内訳/雇用算定額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(70), "概算保険料算定内訳/雇用保険料率", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(71), "概算保険料算定内訳/雇用保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' These 郵便番号 and 電話番号 paths have no group prefix, unlike the 事業主 and 社会保険労務士 variants
        ' further down, so they fill separate elements.
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(72), "郵便番号/配達局番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(73), "郵便番号/町域番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(74), "電話番号/市外局番", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(75), "電話番号/市内局番", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(76), "電話番号/加入者番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 77 to 81 are single values without a group prefix.
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(77), "納付回数", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(78), "申告済保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(79), "充当額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(80), "還付額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(81), "不足額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 82 onward fill the installment groups 第1期 to 第3期. 第1期 takes seven fields; 第2期 and
        ' 第3期 take three each.
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(82), "第1期/概算保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(83), "第1期/労働保険料充当額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(84), "第1期/不足額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(85), "第1期/今期労働保険料", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cell 131 is written here, between cells 85 and 86. The write sequence follows the 第1期
        ' element list, not ascending cell index.
        If Trim(strFileLineData.strFileCellData(131)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(131), "第1期/一般拠出金充当額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(86), "第1期/一般拠出金額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(87), "第1期/今期納付額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(88), "第2期/概算保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(89), "第2期/労働保険料充当額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(90), "第2期/納付額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(91)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(91), "第3期/概算保険料額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(92)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(92), "第3期/労働保険料充当額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(93)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(93), "第3期/納付額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 94 to 98 are single values without a group prefix.
        If Trim(strFileLineData.strFileCellData(94)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(94), "事業廃止等理由2", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(95)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(95), "事業の種類", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(96)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(96), "加入保険_労災", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(97)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(97), "加入保険_雇用", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(98)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(98), "特掲事業", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 99 to 106 fill the 事業 group, including its own 労働保険番号 parts and 分割コード.
        If Trim(strFileLineData.strFileCellData(99)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(99), "事業/住所", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(100)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(100), "事業/名称", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(101)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(101), "事業/労働保険番号/府県", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(102)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(102), "事業/労働保険番号/所掌", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(103)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(103), "事業/労働保険番号/管轄", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(104)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(104), "事業/労働保険番号/基幹番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(105)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(105), "事業/労働保険番号/枝番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(106)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(106), "事業/分割コード", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 107 to 114 fill the 事業主 group in this order: split postal code, three-part phone
        ' number, then address, name and 氏名.
        If Trim(strFileLineData.strFileCellData(107)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(107), "事業主/郵便番号/配達局番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(108)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(108), "事業主/郵便番号/町域番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(109)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(109), "事業主/電話番号/市外局番", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(110)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(110), "事業主/電話番号/市内局番", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(111)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(111), "事業主/電話番号/加入者番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(112)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(112), "事業主/住所", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(113)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(113), "事業主/名称", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(114)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(114), "事業主/氏名", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 115 to 123 fill 社会保険労務士: a four-part creation date, then 表示, name and a three-part
        ' phone number.
        If Trim(strFileLineData.strFileCellData(115)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(115), "社会保険労務士/作成年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(116)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(116), "社会保険労務士/作成年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(117)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(117), "社会保険労務士/作成年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(118)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(118), "社会保険労務士/作成年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(119)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(119), "社会保険労務士/表示", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(120)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(120), "社会保険労務士/氏名", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(121)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(121), "社会保険労務士/電話番号/市外局番", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(122)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(122), "社会保険労務士/電話番号/市内局番", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(123)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(123), "社会保険労務士/電話番号/加入者番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 124 to 126 fill the 納付 group.
        If Trim(strFileLineData.strFileCellData(124)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(124), "納付/納付額", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(125)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(125), "納付/労働保険料", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(126)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(126), "納付/一般拠出金", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 127 to 130 are the four-part 拠出金判定年月日.
        If Trim(strFileLineData.strFileCellData(127)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(127), "拠出金判定年月日/年号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(128)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(128), "拠出金判定年月日/年", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(129)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(129), "拠出金判定年月日/月", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        If Trim(strFileLineData.strFileCellData(130)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(130), "拠出金判定年月日/日", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cell 132 follows cell 130 in the write sequence because cell 131 was already written in
        ' the 第1期 group.
        If Trim(strFileLineData.strFileCellData(132)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(132), "充当意思", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cell 134 is the highest index read without a length check, so each row passed in must
        ' have at least 135 cells. A shorter array throws here instead of returning -1.
        If Trim(strFileLineData.strFileCellData(134)) <> "" Then
            '申請書ファイルの作成データの入力
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(134), "法人番号", objRoot)
            lngCnt = lngCnt + intRtn
        End If

        ' Cells 135 and 136 are optional, and Length > 135 means index 135 exists. For example, a
        ' 136-cell row can write cell 135 but not reach cell 136, and a 135-cell row skips both.
        If strFileLineData.strFileCellData.Length > 135 Then
            If Trim(strFileLineData.strFileCellData(135)) <> "" Then
                'メリット区分は確定保険料算定内訳内に入力されるべき内容
                intRtn = XMLItemWrite(strFileLineData.strFileCellData(135), "確定保険料算定内訳/メリット区分", objRoot)
                lngCnt = lngCnt + intRtn
            End If
        End If

        ' Length > 136 guards index 136, so only rows of 137 or more cells can fill コメント欄.
        If strFileLineData.strFileCellData.Length > 136 Then
            If Trim(strFileLineData.strFileCellData(136)) <> "" Then
                'コメント欄
                intRtn = XMLItemWrite(strFileLineData.strFileCellData(136), "コメント欄", objRoot)
                lngCnt = lngCnt + intRtn
            End If
        End If


        ' Checked only after every write has been attempted. A nonzero total logs -40, drops the
        ' DOM without saving and returns -1, so the working copy on disk remains the unedited
        ' template.
        If lngCnt <> 0 Then
            '入力エラー処理
            Call ErrLogMake(-40, intSinseiNum, "")
            'XMLドキュメントを解放する。
            objRoot = Nothing
            ' Each exit after a successful load clears both references before returning, so this
            ' method keeps no hold on the DOM.
            xmlDom = Nothing
            Exit Function
        End If

        '上書き保存
        intRtn = XMLSave(backupFileName, xmlDom)
        ' A save failure logs -46 and returns -1. strSinseiUnit stays unchanged because the name
        ' is stored only after placement succeeds.
        If intRtn <> 0 Then
            '保存エラー処理
            Call ErrLogMake(-46, intSinseiNum, "")
            'XMLドキュメントを解放する。
            objRoot = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        'ファイル名の取得
        xmlFileName = GetFileName(backupFileName)

        ' The name comes from the working path, so the same fixed working file name is handed on
        ' for every set. The set number is sent as intSinSetNum + 1, e.g. 0 becomes 1.
        intRtn = AppointSetFolder(backupFileName, intSinSetNum + 1, xmlFileName)
        ' A placement failure logs -41 and returns -1. The edited file has already been saved by
        ' then, but its name is not recorded in strSinseiUnit.
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            'XMLドキュメントを解放する。
            objRoot = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        '申請書ファイル名を管理クラスに格納
        strSinseiUnit.strSinseiFileName = xmlFileName

        '申請書ファイル名出力
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        'XMLドキュメントを解放する。
        objRoot = Nothing
        xmlDom = Nothing

        ' Reached only after load, every write, save and placement have succeeded, and after the
        ' file name has been stored and the completion line logged.
        SetXML0028 = 0

    End Function
End Module
