' Builds one application XML file from a single parsed input row. A fixed template in the
' application's XML folder is copied to a working file, loaded, filled field by field from the
' row's cell array, saved, and then passed to AppointSetFolder for the given set. The steps run
' strictly in that order. Each failed step writes an error code through ErrLogMake and leaves the
' function returning -1. Only when every step succeeds is the bare file name stored in the
' caller's ikkatuSinFileUnit, a completion line logged through GSLogOut, and 0 returned.
Option Strict Off
Option Explicit On

Imports Scripting
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds the single entry point SetXML5897, which relies on shared helpers to load, write, save and
''' place the XML, and on ErrLogMake and GSLogOut for logging.
''' </summary>
Module basSetXML5897
    '********************************************************************************
    '*  機能      : 申請書ファイル作成 メイン
    '*
    '*  返り値    : 0:正常
    '*
    '*  機能説明  : 
    '*
    '*  備考      :
    ' ** 変更履歴 **************************************************************************
    ' 日時      : 17/02/22
    ' 内容      : データ無の場合にTRUEが返っていた不具合修正
    ' -------------------------------------------------------------------------------------
    ' 日時      : 17/02/23
    ' 内容      : モジュール名変更・申請書テンプレファイル変更
    ' -------------------------------------------------------------------------------------
    ' 日時      : 17/06/28
    ' 内容      : 管理番号・セットFD追加しない
    '             無条件でログ出力する
    '*************************************************************************************
    Public Function SetXML5897(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        '---------------------------------------------------------------------------
        'ローカル変数定義
        Dim intRtn As Short                 '戻り値
        ' Sum of the values that XMLItemWrite returns. It stays 0 as long as each write returns 0,
        ' and a nonzero total after the last field makes the function stop before saving.
        Dim intSetItemCnt As Short          '書き込んだ項目カウント
        ' Set by XMLLoad to the node for DataRoot/G00002-A-360019-001_1; every field path below is
        ' passed together with this node.
        Dim nodeOya As MSXML2.IXMLDOMNode   '親ノード
        Dim strXMLTopPath As String         '項目設定パス
        ' Created fresh on each call, so no XML state carries over between rows; XMLLoad fills it
        ' from the copied file and XMLSave writes it back.
        Dim domDoc As New MSXML2.DOMDocument60
        ' First holds the template path, then is reassigned to the working copy; from then on the
        ' load, the save, the file-name extraction and AppointSetFolder all use the copy, never
        ' the template.
        Dim strSinseiFileFullPath As String         '申請書ファイル作成関数の結果格納変数
        Dim strSinseiFileNameOnly As String         '申請書ファイルのファイル名のみ(フルパスのうち最終の\より後ろ)

        ' The template is only the source of the copy and is never opened for writing here, so
        ' each call starts from the same unfilled form.
        Const cnsSinseiXMLSrcName As String = "495000005897005594.xml"     '雇用_基本情報_個別（テンプレート）XMLファイル名
        ' Fixed name for the working copy, so each call overwrites the previous copy in the same
        ' XML folder. FileCopy raises an exception rather than returning a code if the copy fails,
        ' and nothing in this function catches it.
        Const cnsSinseiXMLSIDName As String = "495000005897005594_01.xml"  '雇用_基本情報_個別 XMLファイル名

        '---------------------------------------------------------------------------
        '戻り値初期化
        SetXML5897 = -1

        '申請書XMLファイル名を格納
        strSinseiFileFullPath = My.Application.Info.DirectoryPath & "\XML\" & cnsSinseiXMLSrcName

        'テンプレートXMLファイルをコピー
        FileCopy(strSinseiFileFullPath, My.Application.Info.DirectoryPath & "\XML\" & cnsSinseiXMLSIDName)

        '申請書XMLファイルパスに設定する
        strSinseiFileFullPath = My.Application.Info.DirectoryPath & "\XML\" & cnsSinseiXMLSIDName

        'XMLファイルを開く
        intRtn = XMLLoad(strSinseiFileFullPath, "DataRoot/G00002-A-360019-001_1", domDoc, nodeOya)
        ' A nonzero result from XMLLoad means there is no usable document or parent node to write
        ' into, so -42 is logged and the -1 assigned at the start is returned.
        If intRtn <> 0 Then
            'エラーログ書き出し "XMLファイルを開くのに失敗しました"
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '申請書ヘッダーに申請書の作成項目を書き込む
        strXMLTopPath = "P1_G00002-A-360019-001_1/P1_"    'XMLのパスを設定

        '項目書き込み
        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(3)) <> "" Then
            ' Trim$ only decides whether the cell is blank; the untrimmed cell text is what gets
            ' written. A blank cell is skipped, leaving that element as it was in the template.
            ' Example: cell 17 goes to P1_G00002-A-360019-001_1/P1_変更後x変更年月日/P1_月, which is the
            ' page prefix plus the item name with its own P1_ child segment.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), strXMLTopPath & "標題x健康保険", nodeOya)
            ' The write result is added whether it is 0 or not; failures are not acted on until
            ' every field has been tried.
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(4)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), strXMLTopPath & "標題x船員保険", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(5)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), strXMLTopPath & "標題x厚生年金保険", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(6)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), strXMLTopPath & "標題x所在地x住所x", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(7)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), strXMLTopPath & "標題x名称x氏名x", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(8)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), strXMLTopPath & "変更前x事業所整理記号x郡市区記号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(9)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), strXMLTopPath & "変更前x事業所整理記号x事業所記号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(10)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), strXMLTopPath & "変更前x事業所番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(11)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), strXMLTopPath & "変更前x告知番号x厚生年金保険", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(12)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), strXMLTopPath & "変更前x事業所名称", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(13)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), strXMLTopPath & "変更前x郵便番号x親番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(14)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), strXMLTopPath & "変更前x郵便番号x子番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(15)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), strXMLTopPath & "変更前x事業所所在地", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(16)) <> "" Then
            ' Dates arrive as three cells, 16 to 18 for year, month and day, and each goes to its
            ' own child element under the same parent element.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), strXMLTopPath & "変更後x変更年月日/P1_年", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(17)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), strXMLTopPath & "変更後x変更年月日/P1_月", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(18)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), strXMLTopPath & "変更後x変更年月日/P1_日", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(19)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), strXMLTopPath & "変更後x事業所x船舶所有者x名称xカナ", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(20)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), strXMLTopPath & "変更後x事業所名称", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(21)) <> "" Then
            ' Postal codes likewise arrive as two separate cells (21 and 22 here, and 28 and 29
            ' further on), and each is written as it stands, with no joining or formatting in this
            ' function.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), strXMLTopPath & "変更後x郵便番号/P1_配達局番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(22)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), strXMLTopPath & "変更後x郵便番号/P1_町域番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(23)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), strXMLTopPath & "変更後x事業所x船舶所有者x所在地xカナ", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(24)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), strXMLTopPath & "変更後x事業所所在地", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(25)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), strXMLTopPath & "変更後x電話番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(26)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), strXMLTopPath & "変更理由", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(27)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), strXMLTopPath & "備考", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(28)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), strXMLTopPath & "住所x郵便番号x親番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(29)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), strXMLTopPath & "住所x郵便番号x子番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(30)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), strXMLTopPath & "事業所所在地x船舶所有者住所x", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(31)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), strXMLTopPath & "事業所名称x船舶所有者氏名x", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(32)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), strXMLTopPath & "事業主氏名x代表者氏名x", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(33)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), strXMLTopPath & "電話番号x市外局番", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(34)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), strXMLTopPath & "電話番号x局番", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(35)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), strXMLTopPath & "電話番号x番号", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(36)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), strXMLTopPath & "提出年月日/P1_年", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(37)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), strXMLTopPath & "提出年月日/P1_月", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(38)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), strXMLTopPath & "提出年月日/P1_日", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(39)) <> "" Then
            ' Cell 39 is the last field of page one; the prefix is switched only after it, so the
            ' order of the two blocks decides which page each cell is written to.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), strXMLTopPath & "社会保険労務士の提出代行者名", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '****************************************************************************
        '申請書ページ２ 

        '申請書ヘッダーに申請書の作成項目を書き込む
        strXMLTopPath = "P2_G00002-A-360019-001_2/P2_"    'XMLのパスを設定

        '項目書き込み
        '数値は右詰め
        If Trim$(strFileLineData.strFileCellData(40)) <> "" Then
            ' Page two reuses nodeOya with a new prefix, so cells 40 to 43 are written under
            ' P2_G00002-A-360019-001_2. Cells 3 to 39 went to page one, and cells 0 to 2 are not
            ' read by this function.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), strXMLTopPath & "通知書希望形式", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(41)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), strXMLTopPath & "添付書類/P2_法人登記簿謄本", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(42)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), strXMLTopPath & "添付書類/P2_その他", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        '文字列は左詰め
        If Trim$(strFileLineData.strFileCellData(43)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), strXMLTopPath & "添付書類/P2_その他名称", nodeOya)
            intSetItemCnt = intSetItemCnt + intRtn
        End If

        ' A nonzero sum is treated as a write failure. The function logs -40 and leaves without
        ' saving, so the working copy on disk stays an unfilled copy of the template and
        ' strSinseiUnit is not touched.
        If intSetItemCnt <> 0 Then

            Call ErrLogMake(-40, intSinseiNum, "")
            ' Releases the COM references before leaving; the same pair of assignments comes
            ' before each later exit and the normal return.
            nodeOya = Nothing
            domDoc = Nothing
            Exit Function
        End If

        'XMLファイルを保存する
        intRtn = XMLSave(strSinseiFileFullPath, domDoc)
        ' The save goes to the working copy path. If it fails, -46 is logged and the file is
        ' neither passed on to the set folder nor named in strSinseiUnit.
        If intRtn <> 0 Then
            'エラーログ書き出し "XMLファイルを保存するのに失敗しました"
            Call ErrLogMake(-46, intSinseiNum, "")

            nodeOya = Nothing
            domDoc = Nothing
            Exit Function
        End If
        '申請書ファイル名を取得
        strSinseiFileNameOnly = GetFileName(strSinseiFileFullPath)

        '作成したXMLファイルをコピー
        intRtn = AppointSetFolder(strSinseiFileFullPath, intSinSetNum + 1, strSinseiFileNameOnly)
        ' AppointSetFolder receives the set number as intSinSetNum + 1, so a caller passing 0
        ' addresses set 1, and the same +1 appears in the completion log. A nonzero result logs
        ' -41 and returns -1, leaving strSinseiUnit unchanged even though the saved file exists.
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")

            nodeOya = Nothing
            domDoc = Nothing
            Exit Function
        End If

        '作成した申請書XMLファイルのパスを最大セット数+1番目の要素に格納
        strSinseiUnit.strSinseiFileName = strSinseiFileNameOnly     '一旦申請書ファイル名のみを格納
        ' Logged on every successful run, after the file name has been stored; no failure path
        ' reaches it.
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        nodeOya = Nothing
        domDoc = Nothing
        ' 0 is set only here, as the last step, so any earlier Exit Function returns the -1
        ' assigned at the start.
        SetXML5897 = 0

    End Function
End Module
