''' <summary>
''' Builds one application XML from a CSV row. SetXML80033 copies a template in the application's
''' XML folder to a fixed working file, loads it at DataRoot, and writes trimmed CSV cells into
''' items under one fixed path prefix. It then saves the file, passes it to AppointSetFolder for the
''' current set, and records the file name in the caller's ikkatuSinFileUnit. Each stage checks its
''' result, and a failure logs its own code through ErrLogMake and returns -1. Only a run through
''' every stage returns 0 and writes a progress line through GSLogOut.
''' </summary>
Module basSetXML80033
    ''' <summary>
    ''' The same digit string is written out literally in the template and working-file paths below.
    ''' </summary>
    Private Const FileID As String = "495008680033800330"

    ''' <summary>
    ''' 業務単票XML書込み
    ''' </summary>
    ''' <param name="strFileLineData">CSVから取り出されたデータ行</param>
    ''' <param name="intSinSetNum">処理をする申請書のセット数</param>
    ''' <param name="strSinseiUnit">申請書名称保存用</param>
    ''' <returns>処理結果</returns>
    ''' <remarks>正常=0 エラー=-1以下</remarks>
    Public Function SetXML80033(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        'XML関連
        Dim xmlSinAppMain As MSXML2.DOMDocument60
        ' XMLLoad gives this its node for DataRoot, and every SetXMLItemWrite call writes to an
        ' item path relative to it.
        Dim xmlNodeOut As MSXML2.IXMLDOMNode
        ' Ans first holds the load result and then the running sum of the write results. The load
        ' check lets only 0 through, so the sum starts at zero and stays at zero when every write
        ' returns 0.
        Dim Ans As Short

        'ファイル名関連
        Dim stTempFileName As String
        ' strBaseFileName is the template's full path, while stBaseFileName later holds the bare
        ' name of the working copy for the move.
        Dim strBaseFileName As String
        Dim stBaseFileName As String
        ' The prefix is joined in front of every item path, so each item is written under the
        ' G00005-A-250045-001_1 element below DataRoot.
        Dim strStartFilePas As String

        ' The working copy always uses the same _01.xml name beside the template, so each row's
        ' file is built at this one path before AppointSetFolder is given it.
        Dim stFilePass As String

        '戻り値の初期化
        SetXML80033 = -1

        'XMLインスタンス作成
        xmlSinAppMain = New MSXML2.DOMDocument60Class
        ' Starting as Nothing, the node is set only by XMLLoad; the write calls depend on that
        ' load having succeeded.
        xmlNodeOut = Nothing

        'コントロールIDを元に、書誌をＣ：マニュアルパスからコピー
        strBaseFileName = My.Application.Info.DirectoryPath & "\XML\495008680033800330.xml"

        'ファイルコピーと、コピーしたファイル名の記録
        FileCopy(strBaseFileName, My.Application.Info.DirectoryPath & _
                                  "\XML\" & "495008680033800330" & "_01.xml")
        '処理を行うコピーファイルのフルパスを取得
        stFilePass = My.Application.Info.DirectoryPath & _
                     "\XML\" & "495008680033800330" & "_01.xml"
        'コピー出来た書誌を開く
        Ans = XMLLoad(stFilePass, "DataRoot", xmlSinAppMain, xmlNodeOut)
        ' A load failure logs -42 and returns -1 before any item is written, leaving the copied
        ' working file where it is.
        If Not Ans = 0 Then
            ' The log call passes intSinseiNum as given, not the intSinSetNum parameter.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        'アイテムパス
        strStartFilePas = "G00005-A-250045-001_1/"

        '被保険者番号　4桁
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strStartFilePas & "被保険者番号/被保険者番号4桁", xmlNodeOut)
        '被保険者番号　6桁
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strStartFilePas & "被保険者番号/被保険者番号6桁", xmlNodeOut)

        '被保険者番号　チェックデジット
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strStartFilePas & "被保険者番号/被保険者番号CD", xmlNodeOut)
        '取得
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strStartFilePas & "取得", xmlNodeOut)
        '性別
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strStartFilePas & "性別", xmlNodeOut)
        '事業所番号　4桁
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strStartFilePas & "事業所番号/事業所番号4桁", xmlNodeOut)
        '事業所番号　6桁
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strStartFilePas & "事業所番号/事業所番号6桁", xmlNodeOut)
        '事業所番号　チェックデジット
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strStartFilePas & "事業所番号/事業所番号CD", xmlNodeOut)
        '被保険者となったことの原因
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strStartFilePas & "被保険者となったことの原因", xmlNodeOut)
        '賃金
        '　支払の態様
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strStartFilePas & "賃金/支払の態様", xmlNodeOut)
        '　賃金額
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strStartFilePas & "賃金/賃金月額", xmlNodeOut)
        '雇用形態
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strStartFilePas & "雇用形態", xmlNodeOut)
        '職種
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strStartFilePas & "職種", xmlNodeOut)
        '一週間の所定労働時間　時間
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strStartFilePas & "一週間の所定労働時間/時間", xmlNodeOut)
        '一週間の所定労働時間　分
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strStartFilePas & "一週間の所定労働時間/分", xmlNodeOut)
        '契約期間の定め
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strStartFilePas & "契約期間の定め", xmlNodeOut)
        '契約期間の定めの有無
        '　契約期間の定め　有
        '　契約期間開始　年号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年号", xmlNodeOut)
        '　契約期間開始　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年", xmlNodeOut)
        '　契約期間開始　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間開始/月", xmlNodeOut)
        '　契約期間開始　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間開始/日", xmlNodeOut)
        '　契約期間終了　年号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年号", xmlNodeOut)
        '　契約期間終了　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年", xmlNodeOut)
        '　契約期間終了　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間終了/月", xmlNodeOut)
        '　契約期間終了　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約期間終了/日", xmlNodeOut)
        '　契約更新の条項有無
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strStartFilePas & "契約期間の定めの有無/契約期間の定め有/契約更新条項有無", xmlNodeOut)
        '備考
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strStartFilePas & "備考", xmlNodeOut)
        '事業主住所
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strStartFilePas & "事業主/住所", xmlNodeOut)
        '届け先
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strStartFilePas & "あて先", xmlNodeOut)
        '社会保険労務士記載欄
        '作成年月日　年号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strStartFilePas & "社会保険労務士記載欄/作成年月日/年号", xmlNodeOut)
        '作成年月日　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strStartFilePas & "社会保険労務士記載欄/作成年月日/年", xmlNodeOut)
        '作成年月日　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strStartFilePas & "社会保険労務士記載欄/作成年月日/月", xmlNodeOut)
        '作成年月日　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strStartFilePas & "社会保険労務士記載欄/作成年月日/日", xmlNodeOut)
        '提出代行者事務代理者提示
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strStartFilePas & "社会保険労務士記載欄/提出代行者事務代理者の表示", xmlNodeOut)
        '氏名
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strStartFilePas & "社会保険労務士記載欄/氏名", xmlNodeOut)
        '電話番号　市外局番
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strStartFilePas & "社会保険労務士記載欄/電話番号/市外局番", xmlNodeOut)
        '電話番号　市内局番
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strStartFilePas & "社会保険労務士記載欄/電話番号/市内局番", xmlNodeOut)
        '電話番号　加入者番号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strStartFilePas & "社会保険労務士記載欄/電話番号/加入者番号", xmlNodeOut)
        '付記欄
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strStartFilePas & "社会保険労務士記載欄/付記欄", xmlNodeOut)
        '生年月日　年号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strStartFilePas & "生年月日/年号", xmlNodeOut)
        '生年月日　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strStartFilePas & "生年月日/年", xmlNodeOut)
        '生年月日　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strStartFilePas & "生年月日/月", xmlNodeOut)
        '生年月日　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strStartFilePas & "生年月日/日", xmlNodeOut)
        '資格取得年月日　年号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strStartFilePas & "資格取得年月日/年号", xmlNodeOut)
        '資格取得年月日　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strStartFilePas & "資格取得年月日/年", xmlNodeOut)
        '資格取得年月日　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strStartFilePas & "資格取得年月日/月", xmlNodeOut)
        '資格取得年月日　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strStartFilePas & "資格取得年月日/日", xmlNodeOut)
        '届出年月日　年号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strStartFilePas & "届出年月日/年号", xmlNodeOut)
        '届出年月日　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strStartFilePas & "届出年月日/年", xmlNodeOut)
        '届出年月日　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strStartFilePas & "届出年月日/月", xmlNodeOut)
        '届出年月日　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strStartFilePas & "届出年月日/日", xmlNodeOut)
        '事業所名称
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strStartFilePas & "事業所名称", xmlNodeOut)
        '氏名
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strStartFilePas & "事業主/氏名", xmlNodeOut)
        '電話番号　市外局番
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strStartFilePas & "事業主/電話番号/市外局番", xmlNodeOut)
        '電話番号　市内局番
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strStartFilePas & "事業主/電話番号/市内局番", xmlNodeOut)
        '電話番号　加入者番号
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strStartFilePas & "事業主/電話番号/加入者番号", xmlNodeOut)
        '被保険者氏名
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strStartFilePas & "被保険者氏名", xmlNodeOut)
        '被保険者氏名　フリガナ
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strStartFilePas & "被保険者氏名フリガナ", xmlNodeOut)
        '変更後の氏名
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strStartFilePas & "変更後の氏名", xmlNodeOut)
        '変更後の氏名　フリガナ
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strStartFilePas & "変更後の氏名フリガナ", xmlNodeOut)
        '国籍、地域
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strStartFilePas & "国籍_地域", xmlNodeOut)
        '外国人被保険者
        '在留資格
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strStartFilePas & "在留資格", xmlNodeOut)
        '在留期間　年
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strStartFilePas & "在留期間/年", xmlNodeOut)
        '在留期間　月
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strStartFilePas & "在留期間/月", xmlNodeOut)
        '在留期間　日
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strStartFilePas & "在留期間/日", xmlNodeOut)
        '資格外活動許可の有無
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strStartFilePas & "資格外活動許可の有無", xmlNodeOut)
        '派遣請負
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strStartFilePas & "派遣_請負就労区分", xmlNodeOut)

        ' The personal number is written only when cell 71 or cell 73 holds something after Trim.
        ' When both are blank, the 個人番号 item keeps whatever the template holds. Cell 72, between
        ' them, goes to 就職経路 below.
        If Not (Trim(strFileLineData.strFileCellData(71)) = "") Or Not (Trim(strFileLineData.strFileCellData(73)) = "") Then
            ' Both cells go untrimmed through MyNoEnDec.MyNoDec and the two results are joined
            ' with cell 71's first; stTempFileName serves only to hold this value.
            stTempFileName = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(71)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73))
            '個人番号
            Ans = Ans + SetXMLItemWrite(stTempFileName, strStartFilePas & "個人番号", xmlNodeOut)
        End If

        '就職経路
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strStartFilePas & "就職経路", xmlNodeOut)
        '被保険者氏名(ローマ字)
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strStartFilePas & "被保険者氏名ローマ字", xmlNodeOut)
        '在留資格_不明理由
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strStartFilePas & "在留資格_不明理由", xmlNodeOut)
        '在留カード_番号(16256)
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strStartFilePas & "在留カード番号", xmlNodeOut)
        '公文書XML返戻希望の有無
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strStartFilePas & "公文書XML返戻希望の有無", xmlNodeOut)
        '申請者用自由入力欄
        Ans = Ans + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strStartFilePas & "申請者用自由入力欄", xmlNodeOut)

        'ファイルに書込みが一つでも失敗している場合、この行からXMLの作成を行わない
        If Not (Ans = 0) Then
            ' The check comes once after all writes, so one failed item does not stop the later
            ' writes. Any nonzero total logs -40 and returns -1 without saving, leaving the
            ' working file as copied from the template.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' The node and document references are released on this exit and on every later exit
            ' path.
            xmlNodeOut = Nothing
            xmlSinAppMain = Nothing
            Exit Function
        End If

        '構成情報ファイルの書込み
        Ans = XMLSave(stFilePass, xmlSinAppMain)
        ' The save goes to the working path, not the template; a failure logs -46 and returns -1
        ' before the file is moved.
        If Not (Ans = 0) Then
            Call ErrLogMake(-46, intSinseiNum, "")
            xmlNodeOut = Nothing
            xmlSinAppMain = Nothing
            Exit Function
        End If

        '申請書ファイルを所定のフォルダへ移動する
        stBaseFileName = GetFileName(stFilePass)
        ' The bare name is taken from the working path before the move and passed as the target
        ' name. The set number is given as intSinSetNum + 1, so set 0 goes to set 1.
        Ans = AppointSetFolder(stFilePass, intSinSetNum + 1, stBaseFileName)
        If Not (Ans = 0) Then
            ' A move failure logs -41 and returns -1 before strSinseiUnit is touched, so the
            ' caller's strSinseiFileName keeps its previous value.
            Call ErrLogMake(-41, intSinseiNum, "")
            xmlNodeOut = Nothing
            xmlSinAppMain = Nothing
            Exit Function
        End If
        '作成した申請書ファイル名を格納
        strSinseiUnit.strSinseiFileName = stBaseFileName

        ' The log line uses the same + 1 numbering: intSinSetNum 2 produces "3 セット目".
        Call GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        xmlNodeOut = Nothing
        xmlSinAppMain = Nothing

        '全行正常終了
        SetXML80033 = 0
        ' The return value becomes 0 only here, after the load, all writes, the save, the move and
        ' the name record have all succeeded.
        Exit Function

    End Function

End Module
