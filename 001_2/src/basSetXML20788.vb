' Builds one XML application file for form 20788 from a single row of spreadsheet cell data, then
' files it into the output folder for its set. A fixed template under the XML folder is copied to
' a working file, loaded, and each cell is trimmed and written to an element path under one main
' block. The per-item results are summed, and any nonzero total aborts before saving. On success
' the saved file is handed to basIkkatuRun.AppointSetFolder, its name is stored in the caller's
' unit record, and the function returns 0; every failure path logs a distinct code and returns -1.
Option Strict Off
Option Explicit On
Imports MSXML2
Imports VB = Microsoft.VisualBasic
Module basSetXML20788
    ''' <summary>
    ''' Not read anywhere in this module; the template and working file names below spell out the
    ''' same digits separately, so changing one does not change the other.
    ''' </summary>
    Private Const FileID As String = "495000020788030534"
    '目的   : 申請書XMLファイル作成 20788
    '
    '入力   : strFileLineData  ： 入力Excelファイルのシート単位の面データ
    '                         シート０固定。
    '          intSinSetNum   ： 出力する申請書のインデックス番号

    Public Function SetXML20788(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        ' Running sum of the return values of every SetXMLItemWrite call; it is tested only once,
        ' after all items have been written.
        Dim ErrReturn As Short
        Dim RET As Short

        ' Set by XMLLoad to the DataRoot node; every item path below is resolved relative to this
        ' node, so it must be loaded before any write.
        Dim objXMLRoot As IXMLDOMNode = Nothing

        Dim strBefFileName As String
        Dim strAftFileName As String

        Dim xmlDoc As New MSXML2.DOMDocument60

        ' Preset to -1 so that each early Exit Function reports failure; it is set to 0 only on
        ' the last line of the success path.
        SetXML20788 = -1

        ErrReturn = 0

        '一度テンプレートをコピーしてそれに書く
        strBefFileName = My.Application.Info.DirectoryPath & "\XML\495000020788030534.xml"
        ' The template is never written to; all edits go to the working copy, which always has the
        ' same fixed name, so each call reuses the same _01 file.
        FileCopy(strBefFileName, My.Application.Info.DirectoryPath & "\XML\495000020788030534_01.xml")
        strAftFileName = My.Application.Info.DirectoryPath & "\XML\495000020788030534_01.xml"
        ' A nonzero RET means the load failed, and the function exits before any item is written,
        ' leaving the return value at -1.
        RET = basXMLAccess.XMLLoad(strAftFileName, "DataRoot", xmlDoc, objXMLRoot)
        If RET Then
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        Dim strMainBlock As String

        ' Common prefix for every item path; for example, cell 5 is written to
        ' G00006-A-250046-001_1/被保険者番号/被保険者番号4桁 under DataRoot.
        strMainBlock = "G00006-A-250046-001_1/"

        ' Each write trims the cell first, so a cell holding only spaces is passed on as an empty
        ' string. The cell indexes do not run in order (32 and 33 come before 21 to 23, and 51 to
        ' 54 follow 25), so changing an index or path means editing its own line only.
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), _
            strMainBlock & "被保険者番号/被保険者番号4桁", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), _
            strMainBlock & "被保険者番号/被保険者番号6桁", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), _
            strMainBlock & "被保険者番号/被保険者番号CD", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), _
            strMainBlock & "事業所番号/事業所番号4桁", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), _
            strMainBlock & "事業所番号/事業所番号6桁", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), _
            strMainBlock & "事業所番号/事業所番号CD", objXMLRoot)
        '資格取得年月日/年号
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), _
            strMainBlock & "資格取得年月日/年号", objXMLRoot)
        ' Each date on the form is split into era, year, month and day elements, and each part
        ' comes from its own consecutive cell, here 11 to 14.
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), _
            strMainBlock & "資格取得年月日/年", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), _
            strMainBlock & "資格取得年月日/月", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), _
            strMainBlock & "資格取得年月日/日", objXMLRoot)
        '資格喪失
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), _
            strMainBlock & "離職年月日/年号", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), _
            strMainBlock & "離職年月日/年", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), _
            strMainBlock & "離職年月日/月", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), _
            strMainBlock & "離職年月日/日", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), _
            strMainBlock & "喪失原因", objXMLRoot)
        'チェック選択必須項目
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), _
            strMainBlock & "離職票交付希望", objXMLRoot)

        'ブランク可
        '所定労働時間
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), _
            strMainBlock & "所定労働時間/時間", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), _
            strMainBlock & "所定労働時間/分", objXMLRoot)
        ' Cells 32, 33 and 23 are written before 21 and 22. Each call targets its own path, so the
        ' order of these calls matters only if two of them share a path.
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), _
            strMainBlock & "補充採用予定の有無", objXMLRoot)

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), _
            strMainBlock & "変更後漢字氏名", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), _
            strMainBlock & "変更後カナ氏名", objXMLRoot)

        Dim MyNo As String
        ' The personal number element is written only when at least one of cells 72 and 78 is
        ' non-blank after trimming. If both are blank, the element keeps whatever the template
        ' holds.
        If (Trim(strFileLineData.strFileCellData(72)) <> "") Or _
            (Trim(strFileLineData.strFileCellData(78)) <> "") Then
            'マイナンバー複合
            MyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            ' Unlike the other items, the combined value is written as returned by MyNoDec,
            ' without Trim.
            ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(MyNo, _
            strMainBlock & "個人番号", objXMLRoot)
        End If

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), _
            strMainBlock & "被保険者氏名", objXMLRoot)

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), _
            strMainBlock & "性別", objXMLRoot)

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), _
            strMainBlock & "生年月日/年号", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), _
            strMainBlock & "生年月日/年", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), _
            strMainBlock & "生年月日/月", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), _
            strMainBlock & "生年月日/日", objXMLRoot)

        '追加項目
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), _
            strMainBlock & "取得時被保険者種類", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), _
            strMainBlock & "管轄安定所番号", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), _
            strMainBlock & "雇用形態", objXMLRoot)

        '事業所名略称
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), _
            strMainBlock & "事業所名略称", objXMLRoot)

        '住所
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), _
            strMainBlock & "住所又は居所", objXMLRoot)

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), _
            strMainBlock & "被保険者でなくなったことの原因", objXMLRoot)

        'ローマ字
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), _
            strMainBlock & "被保険者氏名ローマ字", objXMLRoot)

        '在留期間
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), _
            strMainBlock & "在留期間/年", objXMLRoot)

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), _
            strMainBlock & "在留期間/月", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), _
            strMainBlock & "在留期間/日", objXMLRoot)

        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), _
            strMainBlock & "派遣_請負就労区分", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), _
            strMainBlock & "国籍_地域", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), _
            strMainBlock & "在留資格", objXMLRoot)
        '追加項目
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), _
            strMainBlock & "在留資格_不明理由", objXMLRoot)


        '届出年月日
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), _
            strMainBlock & "届出年月日/年号", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), _
            strMainBlock & "届出年月日/年", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), _
            strMainBlock & "届出年月日/月", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), _
            strMainBlock & "届出年月日/日", objXMLRoot)
        '事業主
        '住所
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), _
            strMainBlock & "事業主/住所", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), _
            strMainBlock & "事業主/氏名", objXMLRoot)
        '事業主電話番号
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), _
            strMainBlock & "事業主/電話番号/市外局番", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), _
            strMainBlock & "事業主/電話番号/市内局番", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), _
            strMainBlock & "事業主/電話番号/加入者番号", objXMLRoot)
        '宛先
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), _
            strMainBlock & "事業主/あて先", objXMLRoot)

        '社労士記載欄
        '作成年月日
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), _
            strMainBlock & "社会保険労務士記載欄/作成年月日/年号", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), _
            strMainBlock & "社会保険労務士記載欄/作成年月日/年", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), _
            strMainBlock & "社会保険労務士記載欄/作成年月日/月", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), _
            strMainBlock & "社会保険労務士記載欄/作成年月日/日", objXMLRoot)
        '事務代理者の表示
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), _
            strMainBlock & "社会保険労務士記載欄/提出代行者事務代理者の表示", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), _
            strMainBlock & "社会保険労務士記載欄/氏名", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), _
            strMainBlock & "社会保険労務士記載欄/電話番号/市外局番", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), _
            strMainBlock & "社会保険労務士記載欄/電話番号/市内局番", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), _
            strMainBlock & "社会保険労務士記載欄/電話番号/加入者番号", objXMLRoot)
        ErrReturn = ErrReturn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), _
            strMainBlock & "社会保険労務士記載欄/付記欄", objXMLRoot)

        ' Any nonzero sum counts as failure, so a single failed item stops the save. Nothing is
        ' saved, and the working file on disk keeps the unedited template content from the copy
        ' above.
        If ErrReturn Then
            Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
            ' Both COM references are released before each early exit, the same as on the success
            ' path.
            objXMLRoot = Nothing
            xmlDoc = Nothing
            Exit Function
        End If


        '別名保存
        RET = basXMLAccess.XMLSave(strAftFileName, xmlDoc)
        If RET Then
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            objXMLRoot = Nothing
            xmlDoc = Nothing
            Exit Function
        End If

        Dim shinFileName As String

        ' The bare file name is taken from the working path; it is used both to place the file and
        ' as the name recorded for the caller.
        shinFileName = basIkkatuRun.GetFileName(strAftFileName)

        ' 振り分けのパスごとに話を展開させる

        RET = basIkkatuRun.AppointSetFolder(strAftFileName, intSinSetNum + 1, shinFileName)
        If RET Then
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
            objXMLRoot = Nothing
            xmlDoc = Nothing
            Exit Function
        End If

        ' The caller's unit receives the file name only after placement has succeeded, so on any
        ' failure this field keeps its previous value.
        strSinseiUnit.strSinseiFileName = shinFileName

        ' For intSinSetNum 2 this logs "3 セット目 申請書ファイル作成 完了!".
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        objXMLRoot = Nothing
        xmlDoc = Nothing

        ' This is the only place that returns 0; reaching it means load, every item write, save
        ' and placement all succeeded.
        SetXML20788 = 0


    End Function


End Module
