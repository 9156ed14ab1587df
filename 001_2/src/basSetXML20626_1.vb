' Fills one loss-of-qualification application XML from one parsed input row, saves it and places
' it in the output folder for the current set. The template named by FileID is copied to a "_01"
' working file and loaded. Each non-blank cell of strFileLineData.strFileCellData is then written
' to a fixed element path through XMLItemWrite, and every write's return is summed into GenRet.
' The document is saved and handed to AppointSetFolder only when that total is zero. The final
' file name goes back to the caller through strSinseiUnit, and the function returns 0 only after
' every step succeeds, otherwise -1.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Holds only this one builder; FileID fixes both the template file name and the name of the
''' working copy made from it.
''' </summary>
Module basSetXML20626_1

    'ファイルID
    Private Const FileID As String = "495000020626030271"

    '----------------------------------------------------------------------
    '機能        : XML設定処理(資格喪失届(20))
    '
    '返り値      : 0=正常終了、0以外=異常
    '
    '機能説明    : 資格喪失届(20)のXMLを作成する
    '
    '備考        : なし
    '----------------------------------------------------------------------
    Public Function SetXML20626_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' DomDoc is the whole document that XMLSave writes out, while FileDoc is filled by XMLLoad
        ' and is the node every XMLItemWrite call below receives.
        Dim DomDoc As MSXML2.DOMDocument60
        Dim FileDoc As MSXML2.IXMLDOMNode
        Dim strFileName As String
        Dim strMyNo As String
        Dim NewFile As String
        ' ret holds the result of the most recent single step; GenRet accumulates the write
        ' results and starts at 0, the default for a Short local.
        Dim ret As Short
        Dim GenRet As Short
        Dim strSinFullPath As String

        ' A new document object is created on every call, so no XML state carries over from one
        ' set to the next.
        DomDoc = New MSXML2.DOMDocument60
        FileDoc = Nothing

        ' The failure value is set first, so every early Exit Function below returns -1 without
        ' assigning it again.
        SetXML20626_1 = -1

        'XML作成
        '原本
        strSinFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        '原本コピー
        FileCopy(strSinFullPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ' NewFile is the same path the template was just copied to; loading, saving and folder
        ' placement all act on this copy, so the template file itself is never edited.
        NewFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        '読み込み
        ret = XMLLoad(NewFile, "DataRoot/A-250046-003_1", DomDoc, FileDoc)

        ' When loading or locating the root path fails, error -42 is logged and the function
        ' returns -1 before any item is written.
        If Not ret = 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Progress markers ★1 to ★11 log the running GenRet; at this point nothing has been
        ' written yet, so ★1 always shows 0.
        GSLogOut("★1 [" & (GenRet).ToString & "]")

        '資格喪失届
        If Not Trim(strFileLineData.strFileCellData(3)) = "" Then
            ' Every block below follows the same rule: a cell that is blank after Trim is skipped
            ' and its template element is left as loaded. A non-blank cell is passed untrimmed to
            ' XMLItemWrite, and its return is added to GenRet.
            ret = XMLItemWrite(strFileLineData.strFileCellData(3), "資格喪失届", FileDoc)
            GenRet = GenRet + ret
        End If

        '氏名変更届
        If Not Trim(strFileLineData.strFileCellData(4)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(4), "氏名変更届", FileDoc)
            GenRet = GenRet + ret
        End If

        '被保険者番号　被保険者番号4桁
        If Not Trim(strFileLineData.strFileCellData(5)) = "" Then
            ' The insured number is split over cells 5 to 7 and three child elements. Each part is
            ' written on its own, so a blank part leaves only that one element untouched.
            ret = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号4桁", FileDoc)
            GenRet = GenRet + ret
        End If

        '被保険者番号　被保険者番号6桁
        If Not Trim(strFileLineData.strFileCellData(6)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号6桁", FileDoc)
            GenRet = GenRet + ret
        End If

        '被保険者番号　被保険者番号CD
        If Not Trim(strFileLineData.strFileCellData(7)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者番号/被保険者番号CD", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業所 事業所番号4桁
        If Not Trim(strFileLineData.strFileCellData(8)) = "" Then
            ' The office number uses the same three-part split as the insured number, taken from
            ' cells 8 to 10.
            ret = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業所 事業所番号6桁
        If Not Trim(strFileLineData.strFileCellData(9)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業所 事業所番号CD
        If Not Trim(strFileLineData.strFileCellData(10)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", FileDoc)
            GenRet = GenRet + ret
        End If

        '資格取得年月日　年号
        If Not Trim(strFileLineData.strFileCellData(11)) = "" Then
            ' Dates are stored as separate era, year, month and day elements; here cells 11 to 14
            ' feed the acquisition date.
            ret = XMLItemWrite(strFileLineData.strFileCellData(11), "資格取得年月日/年号", FileDoc)
            GenRet = GenRet + ret
        End If

        '資格取得年月日　年
        If Not Trim(strFileLineData.strFileCellData(12)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(12), "資格取得年月日/年", FileDoc)
            GenRet = GenRet + ret
        End If

        '資格取得年月日　月
        If Not Trim(strFileLineData.strFileCellData(13)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/月", FileDoc)
            GenRet = GenRet + ret
        End If

        '資格取得年月日　日
        If Not Trim(strFileLineData.strFileCellData(14)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/日", FileDoc)
            GenRet = GenRet + ret
        End If

        ' ★2 shows the total after the flag, number and acquisition-date writes.
        GSLogOut("★2 [" & (GenRet).ToString & "]")

        '離職年月日　年号
        If Not Trim(strFileLineData.strFileCellData(15)) = "" Then
            ' Cells 15 to 18 feed the separation date in the same era, year, month and day layout.
            ret = XMLItemWrite(strFileLineData.strFileCellData(15), "離職年月日/年号", FileDoc)
            GenRet = GenRet + ret
        End If

        '離職年月日　年
        If Not Trim(strFileLineData.strFileCellData(16)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(16), "離職年月日/年", FileDoc)
            GenRet = GenRet + ret
        End If

        '離職年月日　月
        If Not Trim(strFileLineData.strFileCellData(17)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(17), "離職年月日/月", FileDoc)
            GenRet = GenRet + ret
        End If

        '離職年月日　日
        If Not Trim(strFileLineData.strFileCellData(18)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(18), "離職年月日/日", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★3 [" & (GenRet).ToString & "]")

        '喪失原因
        If Not Trim(strFileLineData.strFileCellData(19)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(19), "喪失原因", FileDoc)
            GenRet = GenRet + ret
        End If

        '離職票交付希望
        If Not Trim(strFileLineData.strFileCellData(20)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(20), "離職票交付希望", FileDoc)
            GenRet = GenRet + ret
        End If

        '変更後漢字氏名
        If Not Trim(strFileLineData.strFileCellData(21)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(21), "変更後漢字氏名", FileDoc)
            GenRet = GenRet + ret
        End If

        '変更後カナ氏名
        If Not Trim(strFileLineData.strFileCellData(22)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(22), "変更後カナ氏名", FileDoc)
            GenRet = GenRet + ret
        End If

        '補充採用予定の有無
        If Not Trim(strFileLineData.strFileCellData(23)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(23), "補充採用予定の有無", FileDoc)
            GenRet = GenRet + ret
        End If

        '性別
        If Not Trim(strFileLineData.strFileCellData(25)) = "" Then
            ' Cell 24 is skipped in this run of columns; it is written later as the insured
            ' person's name.
            ret = XMLItemWrite(strFileLineData.strFileCellData(25), "性別", FileDoc)
            GenRet = GenRet + ret
        End If

        '住所又は居所
        If Not Trim(strFileLineData.strFileCellData(26)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(26), "住所又は居所", FileDoc)
            GenRet = GenRet + ret
        End If

        '被保険者でなくなったことの原因
        If Not Trim(strFileLineData.strFileCellData(31)) = "" Then
            ' Cells 27 to 30 are not read by this function, so the elements they might match keep
            ' their template values.
            ret = XMLItemWrite(strFileLineData.strFileCellData(31), "被保険者でなくなったことの原因", FileDoc)
            GenRet = GenRet + ret
        End If

        '所定労働時間
        If Not Trim(strFileLineData.strFileCellData(32)) = "" Then
            ' Working hours are split into an hours element from cell 32 and a minutes element
            ' from cell 33, and either can be written without the other.
            ret = XMLItemWrite(strFileLineData.strFileCellData(32), "所定労働時間/時間", FileDoc)
            GenRet = GenRet + ret
        End If
        If Not Trim(strFileLineData.strFileCellData(33)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(33), "所定労働時間/分", FileDoc)
            GenRet = GenRet + ret
        End If

        '第7条第1項
        If Not Trim(strFileLineData.strFileCellData(34)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(34), "第7条第1項", FileDoc)
            GenRet = GenRet + ret
        End If

        '第14条第1項
        If Not Trim(strFileLineData.strFileCellData(35)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(35), "第14条第1項", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業主　住所
        If Not Trim(strFileLineData.strFileCellData(36)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(36), "事業主/住所", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業主　宛先
        If Not Trim(strFileLineData.strFileCellData(38)) = "" Then
            ' Cell 37 is not read; the employer block here takes cell 36 for the address and cell
            ' 38 for the addressee.
            ret = XMLItemWrite(strFileLineData.strFileCellData(38), "事業主/あて先", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/作成年月日/年号
        If Not Trim(strFileLineData.strFileCellData(39)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", FileDoc)
            GenRet = GenRet + ret
        End If

        ' ★4 is logged after the first labour consultant field, the era of the preparation date
        ' from cell 39.
        GSLogOut("★4 [" & (GenRet).ToString & "]")

        '社会保険労務士記載欄/作成年月日/年
        If Not Trim(strFileLineData.strFileCellData(40)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/作成年月日/月
        If Not Trim(strFileLineData.strFileCellData(41)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/作成年月日/日
        If Not Trim(strFileLineData.strFileCellData(42)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/提出代行者事務代理者の表示
        If Not Trim(strFileLineData.strFileCellData(43)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/氏名
        If Not Trim(strFileLineData.strFileCellData(44)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/電話番号/市外局番
        If Not Trim(strFileLineData.strFileCellData(45)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/電話番号/市内局番
        If Not Trim(strFileLineData.strFileCellData(46)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/電話番号/加入者番号
        If Not Trim(strFileLineData.strFileCellData(47)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", FileDoc)
            GenRet = GenRet + ret
        End If

        '社会保険労務士記載欄/付記欄
        If Not Trim(strFileLineData.strFileCellData(48)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", FileDoc)
            GenRet = GenRet + ret
        End If

        '被保険者氏名
        If Not Trim(strFileLineData.strFileCellData(24)) = "" Then
            ' The insured person's name comes from cell 24, written here after the labour
            ' consultant fields rather than in column order.
            ret = XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者氏名", FileDoc)
            GenRet = GenRet + ret
        End If

        '生年月日/年号
        If Not Trim(strFileLineData.strFileCellData(51)) = "" Then
            ' Cells 49 and 50 are not read; the birth date takes cells 51 to 54.
            ret = XMLItemWrite(strFileLineData.strFileCellData(51), "生年月日/年号", FileDoc)
            GenRet = GenRet + ret
        End If

        '生年月日/年
        If Not Trim(strFileLineData.strFileCellData(52)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(52), "生年月日/年", FileDoc)
            GenRet = GenRet + ret
        End If

        '生年月日/月
        If Not Trim(strFileLineData.strFileCellData(53)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(53), "生年月日/月", FileDoc)
            GenRet = GenRet + ret
        End If

        '生年月日/日
        If Not Trim(strFileLineData.strFileCellData(54)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(54), "生年月日/日", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業所名略称
        If Not Trim(strFileLineData.strFileCellData(55)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名略称", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業主/氏名
        If Not Trim(strFileLineData.strFileCellData(56)) = "" Then
            ' The employer's name and three-part phone number come from cells 56 to 59, after the
            ' address and addressee written earlier.
            ret = XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業主/電話番号/市外局番
        If Not Trim(strFileLineData.strFileCellData(57)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業主/電話番号/市内局番
        If Not Trim(strFileLineData.strFileCellData(58)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", FileDoc)
            GenRet = GenRet + ret
        End If

        '事業主/電話番号/加入者番号
        If Not Trim(strFileLineData.strFileCellData(59)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★5 [" & (GenRet).ToString & "]")

        '届出年月日/年号
        If Not Trim(strFileLineData.strFileCellData(60)) = "" Then
            ' Cells 60 to 63 feed the notification date.
            ret = XMLItemWrite(strFileLineData.strFileCellData(60), "届出年月日/年号", FileDoc)
            GenRet = GenRet + ret
        End If

        '届出年月日/年
        If Not Trim(strFileLineData.strFileCellData(61)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(61), "届出年月日/年", FileDoc)
            GenRet = GenRet + ret
        End If

        '届出年月日/月
        If Not Trim(strFileLineData.strFileCellData(62)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(62), "届出年月日/月", FileDoc)
            GenRet = GenRet + ret
        End If

        '届出年月日/日
        If Not Trim(strFileLineData.strFileCellData(63)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(63), "届出年月日/日", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★6 [" & (GenRet).ToString & "]")

        '国籍_地域
        If Not Trim(strFileLineData.strFileCellData(64)) = "" Then
            ' Cells 64 to 68 feed nationality, residence status and period of stay, with the
            ' period split into year, month and day.
            ret = XMLItemWrite(strFileLineData.strFileCellData(64), "国籍_地域", FileDoc)
            GenRet = GenRet + ret
        End If

        '在留資格
        If Not Trim(strFileLineData.strFileCellData(65)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(65), "在留資格", FileDoc)
            GenRet = GenRet + ret
        End If

        '在留期間/年
        If Not Trim(strFileLineData.strFileCellData(66)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(66), "在留期間/年", FileDoc)
            GenRet = GenRet + ret
        End If

        '在留期間/月
        If Not Trim(strFileLineData.strFileCellData(67)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(67), "在留期間/月", FileDoc)
            GenRet = GenRet + ret
        End If

        '在留期間/日
        If Not Trim(strFileLineData.strFileCellData(68)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(68), "在留期間/日", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★7 [" & (GenRet).ToString & "]")

        '管轄区分
        If Not Trim(strFileLineData.strFileCellData(70)) = "" Then
            ' Cell 69 is not read; the jurisdiction category comes from cell 70.
            ret = XMLItemWrite(strFileLineData.strFileCellData(70), "管轄区分", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★8 [" & (GenRet).ToString & "]")

        '取得時被保険者種類
        If Not Trim(strFileLineData.strFileCellData(71)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(71), "取得時被保険者種類", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★9 [" & (GenRet).ToString & "]")

        '個人番号
        If Not Trim(strFileLineData.strFileCellData(72)) = "" Or Not Trim(strFileLineData.strFileCellData(78)) = "" Then
            ' The individual number is held in two cells. The block runs when either cell is
            ' non-blank, and both are passed through MyNoEnDec.MyNoDec, even a blank one, before
            ' the results are joined with cell 72 first. For example, if the decode of cell 72
            ' gives "1234" and the decode of cell 78 gives "56789012", the element receives
            ' "123456789012".
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            ret = XMLItemWrite(strMyNo, "個人番号", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★10 [" & (GenRet).ToString & "]")

        '管轄安定所番号（国籍）
        If Not Trim(strFileLineData.strFileCellData(73)) = "" Then
            ' Cells 73 to 77 feed the remaining nationality-related elements. The element names
            ' carry no nationality suffix, and the dispatch and contract category is written to an
            ' element named with an underscore.
            ret = XMLItemWrite(strFileLineData.strFileCellData(73), "管轄安定所番号", FileDoc)
            GenRet = GenRet + ret
        End If

        '雇用形態（国籍）
        If Not Trim(strFileLineData.strFileCellData(74)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(74), "雇用形態", FileDoc)
            GenRet = GenRet + ret
        End If

        '被保険者氏名ローマ字（国籍）
        If Not Trim(strFileLineData.strFileCellData(75)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(75), "被保険者氏名ローマ字", FileDoc)
            GenRet = GenRet + ret
        End If

        '派遣・請負就労区分（国籍）
        If Not Trim(strFileLineData.strFileCellData(76)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(76), "派遣_請負就労区分", FileDoc)
            GenRet = GenRet + ret
        End If

        '在留資格_不明理由
        If Not Trim(strFileLineData.strFileCellData(77)) = "" Then
            ret = XMLItemWrite(strFileLineData.strFileCellData(77), "在留資格_不明理由", FileDoc)
            GenRet = GenRet + ret
        End If

        GSLogOut("★11 [" & (GenRet).ToString & "]")

        '書込みエラーが存在する場合
        If Not GenRet = 0 Then

            ' Any non-zero total means at least one write reported a non-zero result, so error -40
            ' is logged and nothing is saved. The working copy on disk still holds the unmodified
            ' template content.
            Call ErrLogMake(-40, intSinseiNum, "")

            '開放
            FileDoc = Nothing
            ' Both references are dropped before leaving on this path, as on every exit after the
            ' load.
            DomDoc = Nothing
            Exit Function
        End If

        '----------------------------------------------------------------------------------
        'ファイル保存
        '----------------------------------------------------------------------------------
        ret = XMLSave(NewFile, DomDoc)

        ' When saving fails, error -46 is logged and -1 is returned. Placement is not attempted,
        ' and strSinseiUnit is left unchanged.
        If Not ret = 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            'インスタンス破棄
            FileDoc = Nothing      '同期をクリア
            DomDoc = Nothing       'インスタンスを破棄
            Exit Function
        End If

        '格納フォルダの指定(ファイル名の重複確認）
        strFileName = GetFileName(NewFile)

        ' The set number is passed one-based. strFileName starts as the name taken from NewFile,
        ' and the value it holds after this call is what the caller receives.
        ret = AppointSetFolder(NewFile, intSinSetNum + 1, strFileName)

        If Not ret = 0 Then
            ' When placement fails, error -41 is logged. The saved file remains at NewFile, but
            ' strSinseiUnit gets no file name.
            Call ErrLogMake(-41, intSinseiNum, "")
            'インスタンス破棄
            FileDoc = Nothing      '同期をクリア
            DomDoc = Nothing       'インスタンスを破棄
            Exit Function
        End If

        ' The file name is recorded only after save and placement both succeed, so the caller sees
        ' a name only for a completed file.
        strSinseiUnit.strSinseiFileName = strFileName

        ' The log uses the same one-based count; for example, intSinSetNum 0 logs "1 セット目".
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'インスタンス破棄
        FileDoc = Nothing       '同期をクリア
        DomDoc = Nothing        'インスタンスを破棄

        ' Success is set only here, after every earlier check has passed.
        SetXML20626_1 = 0

    End Function

End Module
