' Builds one application XML for a single set of batch data. A template named after FileID is
' copied to a working "_01" file, loaded at node DataRoot/A-330448-002_1, filled from input cells
' 77 through 103, saved, and moved into the set's folder. Each step runs only if the one before
' returned 0, and each failure logs its own code: -42 load, -40 item write, -46 save, -41 folder.
' On success the file name goes into the caller's unit structure and 0 is returned; every other
' path returns -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module basSetXML13520826_2
    '================================================================================
    'XMLファイル作成モジュール
    '   申請書ID＝'495013520826030629'
    '================================================================================
    Private Const FileID As String = "495013520826030629"

    '--------------------------------------------------------------------------------
    '機能：帳票固有のXMLファイルを作成する
    '
    '引数：strFileLineData  - IN/     処理データ格納構造体
    '      intSinSetNum     - IN/     対象となる申請書セット番号
    '      strSinseiUnit    - IN/OUT  作成XMLデータ構造体
    '
    '戻値：0 = 正常終了、0以外 = エラー
    '
    '備考：
    '--------------------------------------------------------------------------------
    Public Function SetXML13520826_2(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                     ByVal intSinSetNum As Short, _
                                     ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit _
                                     ) As Short

        ' The DOM and node are filled by XMLLoad and used by both SetXMLItemWrite and XMLSave, so
        ' they must stay alive until the save completes.
        Dim objDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objNode As MSXML2.IXMLDOMNode
        Dim strFileName As String
        Dim intFncRtn As Short
        Dim strPercent As String    '個人番号または基礎年金番号

        Dim strPATH As String           'ｺﾋﾟｰ元ﾊﾟｽ
        Dim strPATHNew As String        'ｺﾋﾟｰ先ﾊﾟｽ

        ' Starts at -1 and is set to 0 only on the fully successful branch, so any early failure
        ' leaves the function returning -1 without further assignment.
        Dim ErrorFLG As Short = -1

        objNode = Nothing

        GSLogOut("====> 495013520826030629")

        'XMLテンプレートの読込み
        strPATH = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Edits go to a working copy, so the template under the XML folder is never changed and
        ' the next run starts from the same blank form.
        Call FileCopy(strPATH, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strPATHNew = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' objNode is returned pointing at the named form element; every later item path is
        ' resolved relative to this node.
        intFncRtn = XMLLoad(strPATHNew, "DataRoot/A-330448-002_1", objDom, objNode)
        '-->XMLデータが取得できない場合は、エラーとする
        If intFncRtn <> 0 Then
            ' Load failure skips all item writes, the save and the move, so no file is produced
            ' for this set.
            ErrLogMake(-42, intSinseiNum, "")

        Else

            Dim intCnt As Short
            ' An empty prefix that is prepended to every item path, so item names are written
            ' exactly as the literal strings.
            Dim strDataA As String      '事業所入力可能項目文字列

            intCnt = 0

            '事業所用入力可能項目の作成
            strDataA = ""  '末節なし

            '個人番号が入力されていれば復号、なければ基礎年金番号を使用
            If Trim(strFileLineData.strFileCellData(78)) <> "" Then
                ' A non-blank cell 78 is treated as an encoded personal number and decoded before
                ' writing; the decoded value, not the stored cell, goes into the XML.
                strPercent = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            Else
                ' Cell 77 is used only when cell 78 is blank after trimming, and it is passed
                ' through without Trim, unlike the other cells.
                strPercent = strFileLineData.strFileCellData(77)
            End If

            '配偶者個人番号/基礎年金番号 ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(strPercent, _
                                              strDataA & "配偶者の個人番号または基礎年金番号", _
                                              objNode)
            '配偶者氏名 ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), _
                                              strDataA & "配偶者の氏名", _
                                              objNode)

            '配偶者生年月日（元号） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), _
                                              strDataA & "配偶者の生年月日/元号", _
                                              objNode)
            '配偶者生年月日（年） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), _
                                              strDataA & "配偶者の生年月日/年", _
                                              objNode)
            '配偶者生年月日（月） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), _
                                              strDataA & "配偶者の生年月日/月", _
                                              objNode)
            '配偶者生年月日（日） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), _
                                              strDataA & "配偶者の生年月日/日", _
                                              objNode)


            '個人番号が入力されていれば復号、なければ基礎年金番号を使用
            If Trim(strFileLineData.strFileCellData(85)) <> "" Then
                ' Same choice as for the spouse, applied to the insured person: a non-blank cell
                ' 85 is decoded, otherwise cell 84 is used as is.
                strPercent = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(85))
            Else
                strPercent = strFileLineData.strFileCellData(84)
            End If

            '被保険者個人番号/基礎年金番号 ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(strPercent, _
                                              strDataA & "個人番号または基礎年金番号", _
                                              objNode)
            '被保険者氏名（カナ） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), _
                                              strDataA & "被保険者氏名xカナx", _
                                              objNode)
            '被保険者氏名（漢字） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), _
                                              strDataA & "被保険者氏名x漢字x", _
                                              objNode)

            '被保険者生年月日（元号） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), _
                                              strDataA & "被保険者の生年月日/元号", _
                                              objNode)
            '被保険者生年月日（年） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), _
                                              strDataA & "被保険者の生年月日/年", _
                                              objNode)
            '被保険者生年月日（月） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), _
                                              strDataA & "被保険者の生年月日/月", _
                                              objNode)
            '被保険者生年月日（日） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), _
                                              strDataA & "被保険者の生年月日/日", _
                                              objNode)

            '郵便番号（親番号） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), _
                                              strDataA & "郵便番号x親番号x", _
                                              objNode)
            '郵便番号（子番号） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), _
                                              strDataA & "郵便番号x子番号x", _
                                              objNode)
            '所在地 ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), _
                                              strDataA & "所在地", _
                                              objNode)
            '名称 ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), _
                                              strDataA & "名称", _
                                              objNode)
            '事業主氏名 ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), _
                                              strDataA & "事業主氏名", _
                                              objNode)
            '電話番号（市外局番） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), _
                                              strDataA & "電話番号/市外局番", _
                                              objNode)
            '電話番号（局番） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), _
                                              strDataA & "電話番号/局番", _
                                              objNode)
            '電話番号（番号） ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), _
                                              strDataA & "電話番号/番号", _
                                              objNode)
            '提出年月日（年）    ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), _
                                              strDataA & "提出年月日/年", _
                                              objNode)
            '提出年月日（月）    ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), _
                                              strDataA & "提出年月日/月", _
                                              objNode)
            '提出年月日（日）    ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), _
                                              strDataA & "提出年月日/日", _
                                              objNode)
            '提出代行者・事務代理者の氏名    ==> XML項目設定
            intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), _
                                              strDataA & "社会保険労務士の提出代行者名記載欄", _
                                              objNode)


            ' The item results are summed, so a nonzero total means at least one write returned a
            ' nonzero value; all items are attempted before the check, so several failures still
            ' yield a single -40 log entry.
            If intCnt <> 0 Then
                'XML項目設定時エラーログ出力
                ErrLogMake(-40, intSinseiNum, "")

                '処理中断
                objNode = Nothing
                ' Releasing both references on this branch means nothing is saved; the working
                ' copy stays on disk unchanged from the template.
                objDom = Nothing
            Else
                '-->XMLデータ更新処理（一時ファイル作成）
                intFncRtn = XMLSave(strPATHNew, objDom)
                '-->エラーがある場合は、異常終了（ログ追加）
                If intFncRtn <> 0 Then
                    'ファイルが開放待機によるエラー出力
                    ErrLogMake(-46, intSinseiNum, "")

                    '処理中断
                    objNode = Nothing
                    ' A save failure is logged with -46 and the function returns -1 without moving
                    ' the file.
                    objDom = Nothing
                Else

                    '-->申請書フォルダへ移動
                    strFileName = GetFileName(strPATHNew)
                    ' The set number is zero-based while folders are one-based, so set 0 goes to
                    ' folder 1. CShort is needed because adding the literal 1 produces an Integer,
                    ' which Option Strict Off would otherwise narrow implicitly.
                    intFncRtn = AppointSetFolder(strPATHNew, CShort(intSinSetNum + 1), strFileName)
                    '-->エラーがある場合は、異常終了
                    If intFncRtn <> 0 Then
                        'フォルダ出力エラー
                        ErrLogMake(-41, intSinseiNum, "")

                        '処理中断
                        objNode = Nothing
                        ' A failed move leaves strTempFileName unchanged, so the caller sees only
                        ' the -1 return and the -41 log entry.
                        objDom = Nothing
                    Else
                        '-->申請書ファイル名を作成単位へ設定する
                        strSinseiUnit.strTempFileName(0) = strFileName
                        ' The log uses the same one-based numbering as the folder, so set index 0
                        ' is reported as "1 セット目".
                        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
                        '処理中断
                        objNode = Nothing
                        objDom = Nothing
                        ' Reached only after load, every item write, save and move have all
                        ' returned 0.
                        ErrorFLG = 0
                    End If

                End If
            End If
        End If

        ' Returns either -1 from any failed step or 0 from full success; the individual error
        ' codes are recorded only in the log, not in the return value.
        SetXML13520826_2 = ErrorFLG
    End Function
End Module
