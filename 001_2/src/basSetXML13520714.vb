' Builds one XML application form from a single data row, working on a copy of a template file
' kept in the XML folder under the application directory. The function copies the template to a
' "_01" name, loads that copy, and gets a base node that every later field write is given together
' with a relative path. Trimmed cells are written into first-page and then second-page fields, and
' their result codes are summed and checked once after all writes. The derived file name is stored
' in the caller's unit and zero is returned only when the save and the output-folder step both
' return zero; every failure logs an error code and returns -1.
Option Strict Off
Option Explicit On

''' <summary>
''' The module holds one public function and the FileID constant; the constant sets both the
''' template name that is read and the working copy name that is written, so it must match a
''' template file in the XML folder.
''' </summary>
Module basSetXML13520714
    '=========================================================================================
    '   モジュール概要：申請書ファイル書き込み全般処理
    '           内容：XML形式での申請書ファイル作成
    '   作成日      ：2019.03.04
    '=========================================================================================
    Private Const FileID As String = "495013520714030511"      ' このモジュールのファイルＩＤ （495XXXYYYZZZ  XXX:帳票種類、YYY:帳票様式、ZZZ:改定NO ）
    '-----------------------------------------------------------------------------------------
    ' 処理概要：申請書ファイル作成
    '       引数：strFileLineData - 申請FDデータ配列
    '             intSinSetNum    - セット カウント
    '             strSinseiUnit   - 作成したFD１行の情報
    ' 戻り値　：   0 正常
    '           　-1 作成失敗
    '=========================================================================================
    Public Function SetXML13520714(ByRef strFileLineData As basIkkatuRun.T_FileData,
                                       ByVal intSinSetNum As Short,
                                       ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' The DOM exists only for this call: it is loaded from the working copy, edited through
        ' pXMLNode, and saved back to the same path.
        Dim pXMLDom As MSXML2.DOMDocument60     '   XMLファイル用DOMドキュメント
        ' XMLLoad sets this to the node at "DataRoot/G00006-A-330388-001_1". Every field write
        ' below receives this node, so it must be set before any write runs.
        Dim pXMLNode As MSXML2.IXMLDOMNode
        ' Reused at each stage: first for the load result, then as a running sum of field-write
        ' results, then for the save and folder results. Zero means success at every stage.
        Dim RtnCode As Short                    '   関数戻り値
        ' A fresh DOM is created on each call, so no document state carries over from one row to
        ' the next.
        pXMLDom = New MSXML2.DOMDocument60Class
        pXMLNode = Nothing
        ' Preset to -1 so that every Exit Function below returns failure; only the final
        ' assignment reports success.
        SetXML13520714 = -1

        '   申請ファイル行出力
        Call basIkkatu.GSLogOut("====> " & FileID)

        ' First points at the template, then at the working copy. The copy's path is the one that
        ' is loaded, saved, and passed to naming and folder creation.
        Dim strOpenFileName As String            '   XML ファイル名 (フルパス付き)

        ' Holds the section prefix. It changes once, between the first and second page, so each
        ' write must come after its own page's prefix is set.
        Dim strfmid As String
        ' The template path is the application directory, then "\XML\", then FileID, then ".xml".
        strOpenFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template is only copied and never loaded, so all edits land in the "_01" copy and
        ' the template stays unchanged for later calls.
        FileCopy(strOpenFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")         ' テンプレートファイルを別名でコピー
        ' Every later step works on this fixed copy name. Distinct output names are produced
        ' afterward by GetFileName and AppointSetFolder.
        strOpenFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        '　データの読み込み
        RtnCode = basXMLAccess.XMLLoad(strOpenFileName, "DataRoot/G00006-A-330388-001_1", pXMLDom, pXMLNode)
        ' XMLLoad returns zero on success and fills both pXMLDom and pXMLNode. On any other code
        ' the function stops before any field is written.
        If RtnCode <> 0 Then        '   XMLファイル入力失敗の場合
            ' Logs code -42 for a load failure; the function then returns the -1 set at the start.
            ErrLogMake(-42, intSinseiNum, "")       'XMLファイル入力失敗
            Exit Function
        End If

        ' Resets the accumulator so that only the field writes below count toward the write check.
        RtnCode = 0
        ' Each first-page path is this prefix plus the field element, e.g.
        ' "P1_G00006-A-330388-001_1/P1_提出年月日/P1_年" for the year. Cell indices do not follow form
        ' order (the prefecture code comes from cell 68, the district code from cell 17), so the
        ' row layout and these indices must change together.
        strfmid = "P1_G00006-A-330388-001_1/"
        ' 「標題：　健康保険」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strfmid & "P1_標題x健康保険", pXMLNode)     '   標題：　健康保険
        ' 「標題：　厚生年金保険」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strfmid & "P1_標題x厚生年金保険", pXMLNode)     '   標題：　厚生年金保険
        ' 「 年  」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strfmid & "P1_提出年月日/P1_年", pXMLNode)     ' 年
        ' 「 月  」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strfmid & "P1_提出年月日/P1_月", pXMLNode)     ' 月
        '　「　日　」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strfmid & "P1_提出年月日/P1_日", pXMLNode)     ' 日
        ' 「都道府県コード」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strfmid & "P1_事業所整理記号x都道府県コード", pXMLNode)     '　事業所整理記号　都道府県コード
        ' 「　　　郡市区記号」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strfmid & "P1_事業所整理記号x郡市区記号", pXMLNode)     '　[ 認識番号 _  1 ]  郡市区記号
        ' 「事業所記号」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strfmid & "P1_事業所整理記号x事業所記号", pXMLNode)     '　[ 認識番号 _  2 ]  事業所記号                             
        ' 「　　　　事業所番号」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strfmid & "P1_事業所番号", pXMLNode)     ' 事業所番号
        '　「所在地（郵便番号上２桁）」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strfmid & "P1_事業所所在地x郵便番号x親番号", pXMLNode)    ' 郵便番号上２桁
        '　「所在地（郵便番号下３桁）」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strfmid & "P1_事業所所在地x郵便番号x子番号", pXMLNode)    ' 郵便番号下３桁
        '　「　　所在地」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strfmid & "P1_事業所所在地", pXMLNode)    ' 所在地
        '　「　　事業所名称」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strfmid & "P1_事業所名称", pXMLNode)    ' 事業所名称
        '　「　　　　事業主氏名」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strfmid & "P1_事業主氏名", pXMLNode)     ' 事業主氏名
        '　「　　電話番号　市外局番」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strfmid & "P1_電話番号/P1_市外局番", pXMLNode)    ' 電話番号  市外局番
        '　「　　　　　局番」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strfmid & "P1_電話番号/P1_局番", pXMLNode)    ' 電話番号  局番
        '　「　　　　　　　　番号」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strfmid & "P1_電話番号/P1_番号", pXMLNode)    ' 電話番号  番号
        '　「　　　　　　　　　　社会保険労務士の提出代行者名」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strfmid & "P1_社会保険労務士の提出代行者名", pXMLNode)    ' 社会保険労務士の提出代行者名
        '　「　　　　　　　　　　　A  被保険者"
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strfmid & "P1_被保険者整理番号", pXMLNode)    '　A  被保険者整理番号
        '　「　　　　　　　　　　　B  被保険者"
        '　「　　　　　　　　　　　　　カナ氏名"
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strfmid & "P1_氏名xカナ氏名", pXMLNode)    '　B  被保険者カナ氏名
        '「　　　　　　　　　　　　　　漢字氏名"
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strfmid & "P1_氏名x漢字氏名", pXMLNode)    '　B  被保険者漢字氏名
        '　「　　　　　　　　　　　　　　　　生年月日 　元号"
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strfmid & "P1_生年月日/P1_元号", pXMLNode)    '　生年月日（注２）　（注４）　（注１２）　元号
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strfmid & "P1_生年月日/P1_年", pXMLNode)     '　　  　　　　　　　　　　　      　　年
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strfmid & "P1_生年月日/P1_月", pXMLNode)     '　　  　　　　　　　　　　　      　　月
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strfmid & "P1_生年月日/P1_日", pXMLNode)     '　　  　　　　　　　　　　　      　　日
        ' The number field takes cells 46 and 47 when either is non-blank after trimming; cells 21
        ' and 22 are used only when both are blank. For example, a blank 46 with 47 set to "X"
        ' still takes this branch.
        If (Trim(strFileLineData.strFileCellData(46)) <> "") Or (Trim(strFileLineData.strFileCellData(47)) <> "") Then
            ' In this branch the untrimmed cells go through MyNoDec and are joined in order, 46
            ' then 47. Unlike the other fields, Trim is not applied at this call.
            RtnCode = RtnCode + SetXMLItemWrite(MyNoDec(strFileLineData.strFileCellData(46)) & MyNoDec(strFileLineData.strFileCellData(47)), strfmid & "P1_個人番号または基礎年金番号", pXMLNode)    '　　　　　　　　（注５）　　　　個人番号または基礎年金番号
        Else
            ' Cells 21 and 22 are each trimmed, so padding is dropped. For example, "1234" and
            ' "567890" give "1234567890". If all four cells are blank, an empty string is written.
            RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)) & Trim(strFileLineData.strFileCellData(22)), strfmid & "P1_個人番号または基礎年金番号", pXMLNode)    '　　　　　　　　（注５）　　　　個人番号または基礎年金番号
        End If
        '　「　　　　　　　　　　　　　　　　　　　　　　　　喪失年月日　元号"
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strfmid & "P1_喪失年月日/P1_元号", pXMLNode)    '　（注６）　①喪失年月日　元号
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strfmid & "P1_喪失年月日/P1_年", pXMLNode)    ' 　                　　　　　　　　　　　　　    　　年
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strfmid & "P1_喪失年月日/P1_月", pXMLNode)    ' 　                  　　　　　　　　　　　　      　　月
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strfmid & "P1_喪失年月日/P1_日", pXMLNode)     ' 　                      　　　　　　　　　　　        　　日
        ' 「　　喪失原因」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strfmid & "P1_喪失原因", pXMLNode)    ' 　喪失原因　②退職した日の翌日　⑥その他
        '　④　退職年月日　元号
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strfmid & "P1_退職年月日/P1_元号", pXMLNode)    '（注9）
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strfmid & "P1_退職年月日/P1_年", pXMLNode)    '                                          　　　　　　        　　年
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strfmid & "P1_退職年月日/P1_月", pXMLNode)    '                                              　　　　　　        　　月
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strfmid & "P1_退職年月日/P1_日", pXMLNode)     '                                          　　　　　　        　　日
        '　「　　　　　　死亡年月日　元号」
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strfmid & "P1_死亡年月日/P1_元号", pXMLNode)    '　（注１０）　⑨死亡した日の翌日　⑪その他　　　　  　　　　　元号
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strfmid & "P1_死亡年月日/P1_年", pXMLNode)   '　　                                          　　　　　　 　　年
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strfmid & "P1_死亡年月日/P1_月", pXMLNode)    '　　                                              　　　　　　　　月
        '(注1)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strfmid & "P1_死亡年月日/P1_日", pXMLNode)     '　　                                          　　　　　　 　　日
        ' '　　⑧２以上勤務者喪失日に属する月の末日）
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strfmid & "P1_備考x該当x二以上事業所勤務者喪失", pXMLNode)
        '　　⑩退職後継続再雇用喪失
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strfmid & "P1_備考x該当x退職後継続再雇用喪失", pXMLNode)
        '　　備考該当その他印
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strfmid & "P1_備考x該当xその他", pXMLNode)
        '　　　　　　　　 　その他
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strfmid & "P1_備考xその他", pXMLNode)
        '　　　　⑧２以上の事業所勤務者喪失（2か所目事業所）に必要な書類の提出の有無（注７参照） 　　　　　　　　　　　　　　　　　・被保険者証 　　   ・（１）　添付
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strfmid & "P1_保険証回収添付", pXMLNode)
        ' ・（２）　回収不能・返不能
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strfmid & "P1_保険証回収返不能", pXMLNode)
        '　　事実発生年月日欄2（注８）　⑫七十歳以上被用者不該当届事実発生年月日
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strfmid & "P1_七十歳以上被用者不該当", pXMLNode)
        '　　元号
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strfmid & "P1_不該当年月日/P1_元号", pXMLNode)    ' 元号
        '(注１)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strfmid & "P1_不該当年月日/P1_年", pXMLNode)    '　　　　　　　          　　　　　　年
        '(注１)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strfmid & "P1_不該当年月日/P1_月", pXMLNode)    '　　　　　　　            　　　　　月
        '(注１)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strfmid & "P1_不該当年月日/P1_日", pXMLNode)    '　　　　　　　          　　　　　　日
        '　通知書の発送の要・不要
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strfmid & "P1_通知書希望形式", pXMLNode)

        ' Switches the prefix to the second-page section. The running total still holds every
        ' first-page result, so one check covers both pages.
        strfmid = "P2_G00006-A-330388-001_2/"
        '　添付書類　▼　被扶養者届にて被扶養者が一人でも認定される場合　・被保険者証
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strfmid & "P2_添付書類/P2_被保険者証", pXMLNode)
        '　・被扶養者証　　　　　・遠隔地被扶養者証
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strfmid & "P2_添付書類/P2_被扶養者証", pXMLNode)
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strfmid & "P2_添付書類/P2_遠隔地被扶養者証", pXMLNode)
        '　★　その他（　）を選択された場合は必ず具体的な書類名を記入してください。
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strfmid & "P2_添付書類/P2_その他", pXMLNode)
        ' Cell 41 feeds the other-document name and cell 42 its flag, which is the reverse of
        ' index order; keep the two paired if the row layout changes.
        RtnCode = RtnCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strfmid & "P2_添付書類/P2_その他名称", pXMLNode)
        ' The sum is checked only once, after every field has been attempted, so one failing field
        ' does not stop later writes. Any nonzero total is treated as a write failure and logged
        ' as -40.
        If RtnCode <> 0 Then
            ErrLogMake(-40, intSinseiNum, "")   ' XMLデータ書込み失敗
            ' Both references are released on this exit and on each later exit before -1 is
            ' returned.
            pXMLNode = Nothing
            pXMLDom = Nothing
            Exit Function
        End If

        '   XMLファイルを保存
        RtnCode = XMLSave(strOpenFileName, pXMLDom)
        ' XMLSave writes the edited DOM back over the working copy. If it returns nonzero, the
        ' failure is logged as -46 and nothing is named or placed.
        If RtnCode <> 0 Then        '   XMLファイル出力失敗の場合
            ErrLogMake(-46, intSinseiNum, "")      'XMLファイル出力失敗
            pXMLNode = Nothing
            pXMLDom = Nothing
            Exit Function
        End If

        '   申請ファイルの命名（XMLファイル名が重複しない名称）
        Dim strsinsei As String            ' XML 申請ファイル名
        ' Naming runs only after a successful save, so the name is derived for a file that already
        ' holds this row's data.
        strsinsei = GetFileName(strOpenFileName)

        '   申請ファイル格納フォルダを作成
        RtnCode = AppointSetFolder(strOpenFileName, intSinSetNum + 1, strsinsei)
        ' AppointSetFolder receives the working copy, the set number made 1-based (intSinSetNum 0
        ' gives 1), and the derived name. A nonzero result is logged as -41.
        If RtnCode <> 0 Then    '   申請書出力ファイル出力先フォルダ作成失敗
            ErrLogMake(-41, intSinseiNum, "")   '   申請書出力ファイル出力先フォルダ作成失敗
            pXMLNode = Nothing
            pXMLDom = Nothing
            Exit Function
        End If

        ' The caller's unit receives the file name only after the save and folder steps both
        ' succeed; on any failure it keeps its earlier value.
        strSinseiUnit.strSinseiFileName = strsinsei         ' 申請書ファイル名 入力  XML申請書

        ' The logged set number uses the same +1 as the folder call, so the log matches the
        ' folder; for example, intSinSetNum 2 logs "3 セット目".
        Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        pXMLNode = Nothing
        pXMLDom = Nothing
        ' Zero is returned only here, after the references are released; this is the single
        ' success path.
        SetXML13520714 = 0                  '   正常終了
    End Function

End Module
