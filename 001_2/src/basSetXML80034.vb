' Fills one electronic-filing XML form from a single parsed CSV row. It copies a fixed template to
' a working file, loads that file, writes dozens of trimmed cell values from strFileLineData into
' elements under one group path, saves the file and moves it into the folder for the current set.
' The return value of every item write is summed, so write failures are checked once, after all
' items have been written. A failure at load, write, save or move logs its own code and returns
' -1. Only a complete run returns 0 and passes the file name back through strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' Holds a single entry point and one constant; no state is kept between calls apart from the files
''' on disk.
''' </summary>
Module basSetXML80034
    ''' <summary>
    ''' Base name shared by the template (FileID.xml) and the working copy (FileID_01.xml); the
    ''' output file name is later taken from the working copy's path.
    ''' </summary>
    Private Const FileID As String = "495008680034800340"

    ''' <summary>
    ''' 資格喪失届（電子申請）80034
    ''' </summary>
    ''' <returns>0:正常終了 -1:異常終了</returns>
    Public Function SetXML80034(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                               ByVal intSinSetNum As Short, _
                               ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim strXMLFilePass As String            '// ＸＭＬファイル名
        Dim strSinseiCreFilePass As String      '// 生成申請書ファイル名
        Dim strSinseiFileName As String         '// ファイル名
        ' Sum of every SetXMLItemWrite result; it stays 0 only if each write returned 0.
        Dim i As Short                      '// XML書込み時エラー処理用
        ' Reused for the results of the load, the save and the folder move; each is tested against
        ' 0 right after its call.
        Dim j As Short                      'XMLのロード時の戻り値
        Dim objDom As New MSXML2.DOMDocument60  '// ＤＯＭオブジェクト
        Dim objNode As MSXML2.IXMLDOMNode       '// ノードオブジェクト
        Dim strTmp As String                    'テンポラリ
        Dim strMyNo As String

        '
        '   基本初期化
        '
        objNode = Nothing                           '// 初期化
        ' Preset to failure, so every early Exit Function returns -1; only the final assignment at
        ' the end sets 0.
        SetXML80034 = -1                            '// 異常終了
        i = 0
        '------------------------
        '  基本情報
        '------------------------
        strXMLFilePass = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        '2019/08/22 CHANGE START
        FileCopy(strXMLFilePass, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        '2019/08/22 CHANGE E N D

        strSinseiCreFilePass = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' The template itself is never edited; the copied _01 file is loaded instead, and objNode,
        ' which starts as Nothing, serves afterwards as the base node for every relative path
        ' written below.
        j = basXMLAccess.XMLLoad(strSinseiCreFilePass, "DataRoot", objDom, objNode)
        If j <> 0 Then
            ' -42 marks a load failure; the other exits use -40 for item writes, -46 for the save
            ' and -41 for the folder move.
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        ' Group prefix joined in front of each relative element path below, so a cell lands at
        ' prefix + path, such as prefix & "被保険者番号/被保険者番号4桁".
        strTmp = "G00006-A-250046-001_1/"
        '被保険者番号４桁 -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTmp & "被保険者番号/被保険者番号4桁", objNode)
        '被保険者番号６桁を記入する -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTmp & "被保険者番号/被保険者番号6桁", objNode)
        '被保険者番号ＣＤ を記入する -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTmp & "被保険者番号/被保険者番号CD", objNode)

        '事業所番号 -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTmp & "事業所番号/事業所番号4桁", objNode)
        '事業所番号６桁を記入する -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTmp & "事業所番号/事業所番号6桁", objNode)
        '事業所番号ＣＤ を記入する -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTmp & "事業所番号/事業所番号CD", objNode)



        '資格取得年月日  - 年号　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTmp & "資格取得年月日/年号", objNode)
        '資格取得年月日  - 年　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTmp & "資格取得年月日/年", objNode)
        '資格取得年月日  - 月　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTmp & "資格取得年月日/月", objNode)
        '資格取得年月日  - 日　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTmp & "資格取得年月日/日", objNode)

        '離職年月日        - 年号　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTmp & "離職年月日/年号", objNode)
        '離職年月日  - 年　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTmp & "離職年月日/年", objNode)
        '離職年月日  - 月　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTmp & "離職年月日/月", objNode)
        '離職年月日  - 日　--text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTmp & "離職年月日/日", objNode)
        '喪失原因 --text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTmp & "喪失原因", objNode)
        '離職票交付希望の有無
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTmp & "離職票交付希望", objNode)
        '所定労働時間
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTmp & "所定労働時間/時間", objNode)
        ' Cell indices follow the XML element order, not the CSV column order, so they jump
        ' around; here the working time is split into hours (cell 32) and minutes (cell 33).
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTmp & "所定労働時間/分", objNode)
        '補充採用予定の有無 --text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTmp & "補充採用予定の有無", objNode)
        '変更後漢字氏名
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTmp & "変更後漢字氏名", objNode)
        '変更後カナ氏名
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTmp & "変更後カナ氏名", objNode)

        'strFileLineData.strFileCellData(72) : マイナンバー （暗号化された１レコード目）
        'strFileLineData.strFileCellData(78) : マイナンバー （暗号化された２レコード目）
        If Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "" Then

            'マイナンバーを復号してセット
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))

            ' Runs only when at least one of cells 72 and 78 is non-blank after trimming; the two
            ' halves are decrypted separately and joined in that order, and the result is written
            ' untrimmed. When both cells are blank, no 個人番号 write is made and the element keeps
            ' its template value.
            i = i + basSetXMLCom.SetXMLItemWrite(strMyNo, strTmp & "個人番号", objNode)

        End If

        '被保険者氏名
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTmp & "被保険者氏名", objNode)

        '性別
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTmp & "性別", objNode)
        '被保険者生年月日
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTmp & "生年月日/年号", objNode)
        ' Each date is spread over four consecutive cells for era, year, month and day, here cells
        ' 51 to 54.
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTmp & "生年月日/年", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTmp & "生年月日/月", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTmp & "生年月日/日", objNode)
        '取得時被保険者種類
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strTmp & "取得時被保険者種類", objNode)

        '管轄安定所番号
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strTmp & "管轄安定所番号", objNode)
        '雇用形態
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strTmp & "雇用形態", objNode)

        '事業所名略称 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strTmp & "事業所名略称", objNode)
        '2008/11/26
        '住所又は居所
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTmp & "住所又は居所", objNode)

        '被保険者でなくなったことの原因
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTmp & "被保険者でなくなったことの原因", objNode)

        '被保険者氏名ローマ字
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strTmp & "被保険者氏名ローマ字", objNode)

        '在留カード番号
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strTmp & "在留カード番号", objNode)

        '在留期間
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTmp & "在留期間/年", objNode)
        ' The residence period has no era part, only year, month and day, in cells 66, 67 and 68.
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTmp & "在留期間/月", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strTmp & "在留期間/日", objNode)

        ' 派遣・請負就労区分
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strTmp & "派遣_請負就労区分", objNode)

        '国籍 ・地域 --text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTmp & "国籍_地域", objNode)
        ' 在留資格 --text
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTmp & "在留資格", objNode)

        '在留資格_不明理由 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strTmp & "在留資格_不明理由", objNode)

        '届出年月日
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strTmp & "届出年月日/年号", objNode)
        ' The filing date uses cells 60 to 63 in the same era, year, month, day layout.
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strTmp & "届出年月日/年", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTmp & "届出年月日/月", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTmp & "届出年月日/日", objNode)

        ''  事業主住所(郵便番号無し)
        ''***** Ver2093 修正開始
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTmp & "事業主/住所", objNode)
        '事業主/氏名 -- string
        '***** Ver2093 修正終了
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strTmp & "事業主/氏名", objNode)
        '事業主/電話番号/市外局番 -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTmp & "事業主/電話番号/市外局番", objNode)
        '事業主/電話番号/市内局番 -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTmp & "事業主/電話番号/市内局番", objNode)
        '事業主/電話番号/加入者番号 -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strTmp & "事業主/電話番号/加入者番号", objNode)

        '○事業主あて先（郵便番号無し)
        '事業主/あて先 -- string
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTmp & "事業主/あて先", objNode)

        '2008/11/28
        '作成年月日・提出代行者・事務代理者の表示 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTmp & "社会保険労務士記載欄/作成年月日/年号", objNode)
        ' The preparation date sits in cells 39 to 42, and cell 43 follows it as a separate
        ' element in the same section.
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTmp & "社会保険労務士記載欄/作成年月日/年", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTmp & "社会保険労務士記載欄/作成年月日/月", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTmp & "社会保険労務士記載欄/作成年月日/日", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTmp & "社会保険労務士記載欄/提出代行者事務代理者の表示", objNode)

        '連絡担当者 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTmp & "社会保険労務士記載欄/氏名", objNode)

        '連絡先 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTmp & "社会保険労務士記載欄/電話番号/市外局番", objNode)
        ' The contact phone number is split into three parts in cells 45, 46 and 47, matching the
        ' three telephone elements.
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTmp & "社会保険労務士記載欄/電話番号/市内局番", objNode)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTmp & "社会保険労務士記載欄/電話番号/加入者番号", objNode)

        '付記欄 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTmp & "社会保険労務士記載欄/付記欄", objNode)

        '公文書XML返戻希望の有無 ※CSVと順番が異なるので注意!!
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strTmp & "公文書XML返戻希望の有無", objNode)

        '2014/07/15
        ' 社労士記載_申請代理者用自由入力欄(CSV:82)
        i = i + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), _
                                     strTmp & "申請者用自由入力欄", objNode)

        ' All writes are tried even after one fails, and one check of the sum follows. Any
        ' non-zero total stops the run before the save, so the working copy on disk stays as it
        ' was copied.
        If i <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
            ' References are dropped on each failure path, just as at normal exit.
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '   XMLファイルセーブ
        j = basXMLAccess.XMLSave(strSinseiCreFilePass, objDom)
        ' The save goes back to the same _01 path, replacing the copied template content with the
        ' filled document.
        If j <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '整備後の申請書用ファイル名を取得
        strSinseiFileName = basIkkatuRun.GetFileName(strSinseiCreFilePass)
        '整備後の申請書ファイルを正規の申請書フォルダへ格納
        j = basIkkatuRun.AppointSetFolder(strSinseiCreFilePass, intSinSetNum + 1, strSinseiFileName)
        ' The set number is passed 1-based: an intSinSetNum of 0 is handed over as set 1, and the
        ' progress message below uses the same number.
        If j <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '正規の申請書フォルダへのファイル名出力
        strSinseiUnit.strSinseiFileName = strSinseiFileName
        ' Reached only after the move succeeds, so the caller receives a file name through the
        ' ByRef strSinseiUnit only for a file that was saved and moved.
        Call basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        '
        '   処理終了
        '
        objNode = Nothing
        objDom = Nothing

        ' Success is reported only here, after load, all writes, save and move have each returned
        ' 0.
        SetXML80034 = 0

    End Function

End Module
