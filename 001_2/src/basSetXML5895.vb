' Builds one application XML file for a single set from cell values and places it in that set's
' folder. SetXML5895 copies a template XML and loads the copy through XMLLoad to get a working
' node. It writes each non-blank cell of strFileLineData.strFileCellData to a named item through
' XMLItemWrite and sums the return codes. Only when every write, the save and the folder move
' return zero does it store the bare file name in strSinseiUnit, log completion and return 0. Any
' failure logs an error code through basErrLogMake and returns -1.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML5895
    ''' <summary>
    ''' Returns 0 on success and -1 on any failure. intSinSetNum is treated as zero-based: the value
    ''' plus one is passed to AppointSetFolder and written to the log, so 0 becomes set 1.
    ''' strFileLineData is only read here.
    ''' </summary>
    Function SetXML5895(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        'SETXML5895.basから呼ばれます
        '【引数】intSinSetnum:            セット数カウント
        '        strFileLineData:         処理する申請書データを配列で返します
        '        strSinseiUnit:           申請書デ－タ構造体
        '【機能】申請先ごとの振り分け後、セットの申請書データをXMLに置き換えます
        Dim intErrChk As Short
        Dim strSinseiFile As String    '申請書ファイル名(フルパスなし)
        Dim strSinseiFilename As String 'フルパス
        ' objXMLDoc is passed to XMLLoad and XMLSave. objRoot starts as Nothing and must be set by
        ' XMLLoad, because every item write goes through it.
        Dim objXMLDoc As New DOMDocument60
        Dim objRoot As IXMLDOMNode
        Dim i As Short


        objRoot = Nothing
        ' The result is -1 before any work, so every GoTo to SetXML5895END returns -1. Only the
        ' last step of the success path changes it to 0.
        SetXML5895 = -1

        'XMLひな形のパス
        strSinseiFilename = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & "495000005895005592.xml"
        'XMLひな形をコピー
        FileCopy(strSinseiFilename, My.Application.Info.DirectoryPath & "\" & "XML" & "\" & "495000005895005592_01.xml")
        ' From here on the working path is the _01 copy, not the template. The load, writes, save
        ' and move all use the copy, so the template file is never changed by this function.
        strSinseiFilename = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & "495000005895005592_01.xml"
        'コピーしたXMLファイルをロードする
        i = XMLLoad(strSinseiFilename, "DataRoot/G00005-A-360009-001_1", objXMLDoc, objRoot)

        ' A load failure logs code -42 with the current application number and exits before any
        ' cell is read.
        If i <> 0 Then
            'コピーしたXMLファイルが開けない場合
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "") '「XMLファイルのオープンに失敗しました。」
            GoTo SetXML5895END
        End If

        ' Cell indexes run from 3 to 48, and each index is paired with one item name. The trailing
        ' range comments give the sheet cells each index came from.
        With strFileLineData


            ''標題健康保険
            If Trim(.strFileCellData(3)) <> "" Then  '「D3:E3」
                ' Each block skips a cell whose trimmed value is empty, so that item keeps
                ' whatever the template already holds. A non-blank value is passed untrimmed, with
                ' its leading and trailing spaces.
                i = XMLItemWrite(.strFileCellData(3), "標題x健康保険", objRoot)
                ' intErrChk starts at 0, the Short default, and collects every return code. For
                ' example, if two writes each return 1, it ends at 2, which is non-zero, and the
                ' whole set fails at the check after the last item.
                intErrChk = intErrChk + i
            End If

            ''標題厚生年金保険
            If Trim(.strFileCellData(4)) <> "" Then  '「D4:E4」
                i = XMLItemWrite(.strFileCellData(4), "標題x厚生年金保険", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所所在地郵便番号親
            If Trim(.strFileCellData(5)) <> "" Then  '「D5:E5」
                i = XMLItemWrite(.strFileCellData(5), "事業所所在地x郵便番号x親番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所所在地郵便番号子
            If Trim(.strFileCellData(6)) <> "" Then  '「D6:E6」
                i = XMLItemWrite(.strFileCellData(6), "事業所所在地x郵便番号x子番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所所在地
            If Trim(.strFileCellData(7)) <> "" Then  '「D7:E7」
                i = XMLItemWrite(.strFileCellData(7), "事業所所在地", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所名称
            If Trim(.strFileCellData(8)) <> "" Then  '「D8:E8」
                i = XMLItemWrite(.strFileCellData(8), "事業所名称", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業主氏名
            If Trim(.strFileCellData(9)) <> "" Then  '「D9:E9」
                i = XMLItemWrite(.strFileCellData(9), "事業主氏名", objRoot)
                intErrChk = intErrChk + i
            End If

            ''電話番号市外局番
            If Trim(.strFileCellData(10)) <> "" Then  '「D10:E10」
                ' Item names that contain a slash, like the three phone number parts and the date
                ' parts further on, are passed to XMLItemWrite as path strings. Names joined with
                ' x are passed as single names.
                i = XMLItemWrite(.strFileCellData(10), "電話番号/市外局番", objRoot)
                intErrChk = intErrChk + i
            End If

            ''電話番号市内局番
            If Trim(.strFileCellData(11)) <> "" Then  '「D11:E11」
                i = XMLItemWrite(.strFileCellData(11), "電話番号/市内局番", objRoot)
                intErrChk = intErrChk + i
            End If

            ''電話番号加入者番号
            If Trim(.strFileCellData(12)) <> "" Then  '「D12:E12」
                i = XMLItemWrite(.strFileCellData(12), "電話番号/加入者番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''社会保険労務士代行者名
            If Trim(.strFileCellData(13)) <> "" Then  '「D13:E13」
                i = XMLItemWrite(.strFileCellData(13), "社会保険労務士の提出代行者名", objRoot)
                intErrChk = intErrChk + i
            End If

            ''提出年月日年
            If Trim(.strFileCellData(14)) <> "" Then  '「D14:E14」
                i = XMLItemWrite(.strFileCellData(14), "提出年月日/年", objRoot)
                intErrChk = intErrChk + i
            End If

            ''提出年月日月
            If Trim(.strFileCellData(15)) <> "" Then  '「D15:E15」
                i = XMLItemWrite(.strFileCellData(15), "提出年月日/月", objRoot)
                intErrChk = intErrChk + i
            End If

            ''提出年月日日
            If Trim(.strFileCellData(16)) <> "" Then  '「D16:E16」
                i = XMLItemWrite(.strFileCellData(16), "提出年月日/日", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所整理記号郡市区記号
            If Trim(.strFileCellData(17)) <> "" Then  '「D17:E17」
                i = XMLItemWrite(.strFileCellData(17), "事業所整理記号x郡市区記号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所整理記号記号
            If Trim(.strFileCellData(18)) <> "" Then  '「D18:E18」
                i = XMLItemWrite(.strFileCellData(18), "事業所整理記号x記号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''事業所番号
            If Trim(.strFileCellData(19)) <> "" Then  '「D19:E19」
                i = XMLItemWrite(.strFileCellData(19), "事業所番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被保険者カナ氏名
            If Trim(.strFileCellData(20)) <> "" Then  '「D20:E20」
                i = XMLItemWrite(.strFileCellData(20), "被保険者カナ氏名", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被保険者漢字氏名
            If Trim(.strFileCellData(21)) <> "" Then  '「D21:E21」
                i = XMLItemWrite(.strFileCellData(21), "被保険者漢字氏名", objRoot)
                intErrChk = intErrChk + i
            End If

            ''生年月日元号
            If Trim(.strFileCellData(22)) <> "" Then  '「D22:E22」
                i = XMLItemWrite(.strFileCellData(22), "生年月日/元号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''生年月日年
            If Trim(.strFileCellData(23)) <> "" Then  '「D23:E23」
                i = XMLItemWrite(.strFileCellData(23), "生年月日/年", objRoot)
                intErrChk = intErrChk + i
            End If

            ''生年月日月
            If Trim(.strFileCellData(24)) <> "" Then  '「D24:E24」
                i = XMLItemWrite(.strFileCellData(24), "生年月日/月", objRoot)
                intErrChk = intErrChk + i
            End If

            ''生年月日日
            If Trim(.strFileCellData(25)) <> "" Then  '「D25:E25」
                i = XMLItemWrite(.strFileCellData(25), "生年月日/日", objRoot)
                intErrChk = intErrChk + i
            End If

            ''種別
            If Trim(.strFileCellData(26)) <> "" Then  '「D26:E26」
                ' Coded items like this one are copied as given. No value checking happens here,
                ' so the cell must already hold what the XML item expects.
                i = XMLItemWrite(.strFileCellData(26), "種別", objRoot)
                intErrChk = intErrChk + i
            End If

            ''取得区分
            If Trim(.strFileCellData(27)) <> "" Then  '「D27:E27」
                i = XMLItemWrite(.strFileCellData(27), "取得区分", objRoot)
                intErrChk = intErrChk + i
            End If

            ''基礎年金番号課所符号
            If Trim(.strFileCellData(28)) <> "" Then  '「D28:E28」
                i = XMLItemWrite(.strFileCellData(28), "基礎年金番号x課所符号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''基礎年金番号一連番号
            If Trim(.strFileCellData(29)) <> "" Then  '「D29:E29」
                i = XMLItemWrite(.strFileCellData(29), "基礎年金番号x一連番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''資格取得転勤年月日年
            If Trim(.strFileCellData(30)) <> "" Then  '「D30:E30」
                i = XMLItemWrite(.strFileCellData(30), "資格取得転勤年月日/年", objRoot)
                intErrChk = intErrChk + i
            End If

            ''資格取得転勤年月日月
            If Trim(.strFileCellData(31)) <> "" Then  '「D31:E31」
                i = XMLItemWrite(.strFileCellData(31), "資格取得転勤年月日/月", objRoot)
                intErrChk = intErrChk + i
            End If

            ''資格取得転勤年月日日
            If Trim(.strFileCellData(32)) <> "" Then  '「D32:E32」
                i = XMLItemWrite(.strFileCellData(32), "資格取得転勤年月日/日", objRoot)
                intErrChk = intErrChk + i
            End If

            ''報酬月額通貨によるもの
            If Trim(.strFileCellData(33)) <> "" Then  '「D33:E33」
                i = XMLItemWrite(.strFileCellData(33), "報酬月額x通貨によるものの額", objRoot)
                intErrChk = intErrChk + i
            End If

            ''報酬月額現物によるもの
            If Trim(.strFileCellData(34)) <> "" Then  '「D34:E34」
                i = XMLItemWrite(.strFileCellData(34), "報酬月額x現物によるものの額", objRoot)
                intErrChk = intErrChk + i
            End If

            ''報酬月額合計
            If Trim(.strFileCellData(35)) <> "" Then  '「D35:E35」
                i = XMLItemWrite(.strFileCellData(35), "報酬月額x合計", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被扶養者の有無
            If Trim(.strFileCellData(36)) <> "" Then  '「D36:E36」
                i = XMLItemWrite(.strFileCellData(36), "被扶養者の有無", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被保険者住所郵便番号親
            If Trim(.strFileCellData(37)) <> "" Then  '「D37:E37」
                i = XMLItemWrite(.strFileCellData(37), "被保険者住所x郵便番号x親番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被保険者住所郵便番号子
            If Trim(.strFileCellData(38)) <> "" Then  '「D38:E38」
                i = XMLItemWrite(.strFileCellData(38), "被保険者住所x郵便番号x子番号", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被保険者住所カナ
            If Trim(.strFileCellData(39)) <> "" Then  '「D39:E39」
                i = XMLItemWrite(.strFileCellData(39), "被保険者住所xカナ", objRoot)
                intErrChk = intErrChk + i
            End If

            ''被保険者住所漢字
            If Trim(.strFileCellData(40)) <> "" Then  '「D40:E40」
                i = XMLItemWrite(.strFileCellData(40), "被保険者住所x漢字", objRoot)
                intErrChk = intErrChk + i
            End If

            ''備考
            If Trim(.strFileCellData(41)) <> "" Then  '「D41:E41」
                i = XMLItemWrite(.strFileCellData(41), "備考", objRoot)
                intErrChk = intErrChk + i
            End If

            ''添付書類年金手帳
            If Trim(.strFileCellData(42)) <> "" Then  '「D42:E42」
                i = XMLItemWrite(.strFileCellData(42), "添付書類/年金手帳", objRoot)
                intErrChk = intErrChk + i
            End If

            ''添付書類被扶養者届
            If Trim(.strFileCellData(43)) <> "" Then  '「D43:E43」
                i = XMLItemWrite(.strFileCellData(43), "添付書類/被扶養者届", objRoot)
                intErrChk = intErrChk + i
            End If

            ''添付書類算定基礎明細書
            If Trim(.strFileCellData(44)) <> "" Then  '「D44:E44」
                i = XMLItemWrite(.strFileCellData(44), "添付書類/算定基礎明細書", objRoot)
                intErrChk = intErrChk + i
            End If

            ''添付書類その他名称
            If Trim(.strFileCellData(46)) <> "" Then  '「D46:E46」
                ' Index 45 is not read by any block, so the attachment items jump from cell 44 to
                ' cell 46.
                i = XMLItemWrite(.strFileCellData(46), "添付書類/その他名称", objRoot)
                intErrChk = intErrChk + i
            End If

            ''添付書類その他
            If Trim(.strFileCellData(47)) <> "" Then  '「D47:E47」
                i = XMLItemWrite(.strFileCellData(47), "添付書類/その他", objRoot)
                intErrChk = intErrChk + i
            End If

            ''通知書希望形式
            If Trim(.strFileCellData(48)) <> "" Then  '「D48:E48」
                ' This is the last cell written. Every item write finishes before the first error
                ' check, so one failed write does not stop the remaining writes.
                i = XMLItemWrite(.strFileCellData(48), "通知書希望形式", objRoot)
                intErrChk = intErrChk + i
            End If

            ' Any non-zero sum logs code -40 and abandons the set before saving. The _01 copy
            ' stays on disk in its template state, and no file name is set in strSinseiUnit.
            If intErrChk <> 0 Then
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "") '「XMLへの内容書込みに失敗しました。」
                ' Both references are released before each early exit, the same way the success
                ' path releases them at the end.
                objRoot = Nothing
                objXMLDoc = Nothing
                GoTo SetXML5895END
            End If

            'XMLファイルをセーブする
            i = XMLSave(strSinseiFilename, objXMLDoc)
            If i <> 0 Then
                Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "") '「XMLファイルのセーブに失敗しました。」
                objRoot = Nothing
                objXMLDoc = Nothing
                GoTo SetXML5895END
            End If

            ''【基幹システム連携】ファイル名の取得
            strSinseiFile = basIkkatuRun.GetFileName(strSinseiFilename)

            ''申請書ファイルを指定のフォルダへ振り分ける
            i = basIkkatuRun.AppointSetFolder(strSinseiFilename, CShort(intSinSetNum + 1), strSinseiFile)
            If i <> 0 Then
                Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "") '「フォルダの移動に失敗しました。」
                objRoot = Nothing
                objXMLDoc = Nothing
                GoTo SetXML5895END
            End If

            ''【基幹システム連携】申請書ファイルのファイル名を設定
            strSinseiUnit.strSinseiFileName = strSinseiFile

            ' The log line uses the same one-based set number as the move, so the first set reads
            ' as 1.
            Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

            objRoot = Nothing
            objXMLDoc = Nothing
            ' The result becomes 0 only here, after the write check, the save and the move have
            ' all passed.
            SetXML5895 = 0

        End With
' Every exit path ends here. Each early jump leaves the -1 set at the start as the result.
SetXML5895END:
    End Function

End Module
