' Fills one application XML file from one input row and places it into a numbered set. A template
' XML file under the application's XML folder is copied to a "_01" working file, which is then
' loaded with XMLLoad so that wrkDOMNode points at its DataRoot node. Each trimmed cell of
' strFileLineData is written to a fixed element path by SetXMLItemWrite, and the return values are
' summed into an error count. Only when that sum is zero is the document saved, copied into the
' set folder by AppointSetFolder and recorded in strSinseiUnit. Each failing stage logs its own
' code through ErrLogMake: -42 for load, -40 for items, -46 for save and -41 for the set folder.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20838
    ' ************************************************************************************************
    ' 機能      : XMLデータ設定処理
    '           :
    ' 返り値    : 0     ：  正常終了
    '           : 0以外 :  異常終了
    '           :
    ' 機能説明  : 送信ファイルを作成します。
    '           :
    ' 引き数　　: strFileLineData   - ALL I : ファイル１行データ
    '           : intSinSetNum      - ALL I : 申請書０データ設定数
    '           : strSinseiUnit     - ALL O : 申請書データ
    '           :
    ' 備考      : なし
    '
    ' 作成      : 2007/07/05
    ' ************************************************************************************************
    '固定値
    ' 届書名：資格喪失届
    ' 帳票種類：49500

    Private Const FileID As String = "495000020838030649"

    ''' <summary>
    ''' Returns -1 from every early exit and 0 only after the file is saved, copied to its set
    ''' folder and recorded, so a caller can treat any nonzero result as "no file produced for this
    ''' row".
    ''' </summary>
    Function SetXML20838(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' The working document is loaded from disk, edited in memory, and written back to the same
        ' working file path only on success.
        Dim wrkDOMDocument As DOMDocument60
        Dim wrkDOMNode As IXMLDOMNode
        Dim intRtn As Short
        Dim strSinseiFileName As String
        Dim intErrItemCount As Short
        ' Holds the decrypted personal number, which is built from two cells rather than copied
        ' from one.
        Dim strkojinbanngou As String
        Dim strMotoPath As String
        Dim strXMLFilePath As String
        ' Prefix placed before every element path, so a write such as "被保険者番号/被保険者番号4桁" targets
        ' strParam01 & that relative path. Writes follow the element order of the form, not cell
        ' order; for example, cells 32 and 33 are written before cell 23.
        Dim strParam01 As String


        'インスタンス生成
        wrkDOMDocument = New MSXML2.DOMDocument60
        ' wrkDOMNode is filled by XMLLoad. Every SetXMLItemWrite call resolves its path relative
        ' to this node.
        wrkDOMNode = Nothing

        ' Set to failure first, so that each Exit Function below returns -1 without having to
        ' assign it again.
        SetXML20838 = -1
        ' Running total of SetXMLItemWrite results. It stays 0 only if every call returns 0.
        intErrItemCount = 0

        ' The template path is fixed by FileID and the executable's directory. If the template is
        ' missing, FileCopy raises an error here and the function does not continue.
        strMotoPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        ' Edits go to a copy so the template stays unmodified for later rows. The "_01" name does
        ' not change between calls, so each call works on the same file path.
        FileCopy(strMotoPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        ' This working path is used for loading, saving and naming the output. GetFileName later
        ' derives the file name recorded for the caller from it.
        strXMLFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"

        'XML文書のロード
        intRtn = XMLLoad(strXMLFilePath, "DataRoot", wrkDOMDocument, wrkDOMNode)
        ' A nonzero return from XMLLoad means no usable DataRoot node exists, so no items are
        ' written.
        If intRtn <> 0 Then
            ' Error code -42 marks a load failure. Nothing has been saved at this point.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '固定値。
        strParam01 = "G00006-A-250046-001_1/"

        '被保険者番号（基礎年金番号）
        '被保険者番号　基礎年金番号　4桁
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strParam01 & "被保険者番号/被保険者番号4桁", wrkDOMNode)
        '被保険者番号　基礎年金番号　6桁
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strParam01 & "被保険者番号/被保険者番号6桁", wrkDOMNode)
        '被保険者番号　基礎年金番号　CD
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strParam01 & "被保険者番号/被保険者番号CD", wrkDOMNode)

        '事業所整理記号
        '事業所整理記号　４桁
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strParam01 & "事業所番号/事業所番号4桁", wrkDOMNode)
        '事業所整理記号　５＆６桁
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strParam01 & "事業所番号/事業所番号6桁", wrkDOMNode)
        '事業所整理記号　Ｃ
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strParam01 & "事業所番号/事業所番号CD", wrkDOMNode)

        '資格取得年月日/年号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strParam01 & "資格取得年月日/年号", wrkDOMNode)
        '資格取得年月日/年
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strParam01 & "資格取得年月日/年", wrkDOMNode)
        '資格取得年月日/月
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strParam01 & "資格取得年月日/月", wrkDOMNode)
        '資格取得年月日/日
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strParam01 & "資格取得年月日/日", wrkDOMNode)
        '離職年月日/年号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strParam01 & "離職年月日/年号", wrkDOMNode)
        '離職年月日/年
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strParam01 & "離職年月日/年", wrkDOMNode)
        '離職年月日/月
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strParam01 & "離職年月日/月", wrkDOMNode)
        '離職年月日/日
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strParam01 & "離職年月日/日", wrkDOMNode)
        '喪失原因
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strParam01 & "喪失原因", wrkDOMNode)
        '離職票交付希望
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strParam01 & "離職票交付希望", wrkDOMNode)
        '所定労働時間/時間
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strParam01 & "所定労働時間/時間", wrkDOMNode)
        '所定労働時間/分
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strParam01 & "所定労働時間/分", wrkDOMNode)
        '補充採用予定の有無
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strParam01 & "補充採用予定の有無", wrkDOMNode)
        '変更後の漢字氏名
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strParam01 & "変更後漢字氏名", wrkDOMNode)
        '変更後のカナ氏名
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strParam01 & "変更後カナ氏名", wrkDOMNode)

        '被保険者個人番号
        If Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "" Then
            ' The number is written only when at least one of cells 72 or 78 has non-blank
            ' content. Both cells are passed to MyNoDec untrimmed, and the two results are
            ' concatenated in the order 72 then 78. If both cells are blank, no personal number
            ' element is written at all.
            strkojinbanngou = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            ' Unlike the other items, this value is written without Trim, because it is the
            ' concatenated output of MyNoDec.
            intErrItemCount = intErrItemCount + SetXMLItemWrite(strkojinbanngou, strParam01 & "個人番号", wrkDOMNode)
        End If

        '被保険者氏名漢字
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strParam01 & "被保険者氏名", wrkDOMNode)
        '性別
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strParam01 & "性別", wrkDOMNode)

        '生年月日/年号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strParam01 & "生年月日/年号", wrkDOMNode)
        '生年月日/年
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strParam01 & "生年月日/年", wrkDOMNode)
        '生年月日/月
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strParam01 & "生年月日/月", wrkDOMNode)
        '生年月日/日
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strParam01 & "生年月日/日", wrkDOMNode)

        '取得時被保険者種類
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strParam01 & "取得時被保険者種類", wrkDOMNode)
        '管轄安定所番号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strParam01 & "管轄安定所番号", wrkDOMNode)
        '雇用形態
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strParam01 & "雇用形態", wrkDOMNode)

        '事業所名称（略称）
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strParam01 & "事業所名略称", wrkDOMNode)
        '被保険者住所
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strParam01 & "住所又は居所", wrkDOMNode)
        '被保険者でなくなったことの原因
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strParam01 & "被保険者でなくなったことの原因", wrkDOMNode)

        '被保険者氏名ローマ字
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strParam01 & "被保険者氏名ローマ字", wrkDOMNode)
        '在留ｶｰﾄﾞ等番号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strParam01 & "在留カード番号", wrkDOMNode)

        '在留期間/年
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strParam01 & "在留期間/年", wrkDOMNode)
        '在留期間/月
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strParam01 & "在留期間/月", wrkDOMNode)
        '在留期間/日
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strParam01 & "在留期間/日", wrkDOMNode)

        '派遣_請負就労区分
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strParam01 & "派遣_請負就労区分", wrkDOMNode)

        '国籍_地域
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strParam01 & "国籍_地域", wrkDOMNode)
        '資格外就労かつ非代理未確認の場合
        '在留資格
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strParam01 & "在留資格", wrkDOMNode)
        '不明理由
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strParam01 & "在留資格_不明理由", wrkDOMNode)

        '届出年月日/年号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strParam01 & "届出年月日/年号", wrkDOMNode)
        '届出年月日/年
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strParam01 & "届出年月日/年", wrkDOMNode)
        '届出年月日/月
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strParam01 & "届出年月日/月", wrkDOMNode)
        '届出年月日/日
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strParam01 & "届出年月日/日", wrkDOMNode)
        '事業主/住所
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strParam01 & "事業主/住所", wrkDOMNode)
        '事業主/氏名
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strParam01 & "事業主/氏名", wrkDOMNode)
        '事業主/電話番号/市外局番
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strParam01 & "事業主/電話番号/市外局番", wrkDOMNode)
        '事業主/電話番号/市内局番
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strParam01 & "事業主/電話番号/市内局番", wrkDOMNode)
        '事業主/電話番号/加入者番号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strParam01 & "事業主/電話番号/加入者番号", wrkDOMNode)
        '事業主/あて先
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strParam01 & "事業主/あて先", wrkDOMNode)
        '社会保険労務士記載欄/作成年月日/年号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strParam01 & "社会保険労務士記載欄/作成年月日/年号", wrkDOMNode)
        '社会保険労務士記載欄/作成年月日/年
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strParam01 & "社会保険労務士記載欄/作成年月日/年", wrkDOMNode)
        '社会保険労務士記載欄/作成年月日/月
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strParam01 & "社会保険労務士記載欄/作成年月日/月", wrkDOMNode)
        '社会保険労務士記載欄/作成年月日/日
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strParam01 & "社会保険労務士記載欄/作成年月日/日", wrkDOMNode)
        '社会保険労務士記載欄/提出代行者事務代理者の表示
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strParam01 & "社会保険労務士記載欄/提出代行者事務代理者の表示", wrkDOMNode)
        '社会保険労務士記載欄/氏名
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strParam01 & "社会保険労務士記載欄/氏名", wrkDOMNode)
        '社会保険労務士記載欄/電話番号/市外局番
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strParam01 & "社会保険労務士記載欄/電話番号/市外局番", wrkDOMNode)
        '社会保険労務士記載欄/電話番号/市内局番
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strParam01 & "社会保険労務士記載欄/電話番号/市内局番", wrkDOMNode)
        '社会保険労務士記載欄/電話番号/加入者番号
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strParam01 & "社会保険労務士記載欄/電話番号/加入者番号", wrkDOMNode)
        '社会保険労務士記載欄/付記欄
        intErrItemCount = intErrItemCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strParam01 & "社会保険労務士記載欄/付記欄", wrkDOMNode)


        'チェックエラーあり
        If intErrItemCount <> 0 Then
            ' Any nonzero total from the item writes stops the run before saving. The working file
            ' on disk therefore still holds only the copied template content.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' The node and document references are released on every exit path after loading, in
            ' the same order.
            wrkDOMNode = Nothing
            wrkDOMDocument = Nothing
            Exit Function
        End If

        'XML文書の保存
        intRtn = XMLSave(strXMLFilePath, wrkDOMDocument)
        ' A save failure is logged as -46. The set folder step is skipped, so no file name is
        ' passed back.
        If intRtn <> 0 Then
            ' Code -46 distinguishes a save failure from the item-check failure (-40) and the load
            ' failure (-42).
            Call ErrLogMake(-46, intSinseiNum, "")
            wrkDOMNode = Nothing
            wrkDOMDocument = Nothing
            Exit Function
        End If

        '申請書ファイル名取得
        strSinseiFileName = GetFileName(strXMLFilePath)

        'セットフォルダ作成時にコピー処理を行う
        intRtn = AppointSetFolder(strXMLFilePath, intSinSetNum + 1, strSinseiFileName)
        ' The set number passed on is one-based: intSinSetNum 0 becomes set 1, and intSinSetNum 2
        ' becomes set 3. The saved working file is copied into that set's folder under
        ' strSinseiFileName.
        If intRtn <> 0 Then
            ' Code -41 marks a failure to prepare or copy into the set folder. The saved working
            ' file stays where it is, but the caller gets no file name.
            Call ErrLogMake(-41, intSinseiNum, "")
            wrkDOMNode = Nothing
            wrkDOMDocument = Nothing
            Exit Function
        End If

        ' strSinseiUnit is changed only here. On every failure path it is left exactly as the
        ' caller passed it in.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' The log line uses the same one-based set number that was passed to AppointSetFolder, so
        ' log entries match folder numbering.
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        wrkDOMNode = Nothing
        wrkDOMDocument = Nothing

        ' This is reached only after load, all item writes, save and the set folder copy have each
        ' succeeded.
        SetXML20838 = 0

    End Function

End Module
