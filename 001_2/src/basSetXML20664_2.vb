Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module basSetXML20664_2
	''' <summary>
	''' Holds the same form ID that the literal template and working-file names below are built
	''' from.
	''' </summary>
	Private Const FileID As String = "495000020664030318"

    '********************************************************************************
    '*  機能     : 申請書XMLファイル(495000020664030318.xml)に１申請書分の内容を設定する
    '*
    '*  返り値   : 0 =正常終了
    '*           : 0  以外=異常終了
    '*
    '*  機能説明 : 指定された申請書XMLファイルに、バルクファイルの内容を設定する
    '********************************************************************************
    '''<summary>
    ''' 指定された申請書XMLファイルに、ファイルの内容を設定する
    ''' </summary>
    ''' <param name="strFileLineData">読み込んだCSVファイルの１行データの内容を表す構造体</param>
    ''' <param name="intSinSetNum">何回目の処理かを示す番号(0～)</param>
    ''' <param name="strSinseiUnit">作成した申請書ファイル名を設定する申請単位</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    Public Function SetXML20664_2(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
        ' Receives the status of XMLLoad, XMLSave and AppointSetFolder in turn; 0 is treated as
        ' success and anything else aborts.
        Dim intResult As Short
        ' Starts at 0 and adds up the return value of every item write; the total is checked only
        ' once, after all items have been attempted.
        Dim intWriteCount As Short
        Dim objDomTargetDoc As MSXML2.DOMDocument60 'XML document: Object
        Dim objTargetDataRoot As MSXML2.IXMLDOMNode
        Dim strFileName As String
        ' Row index 0 to 11 for both wage tables; it sets the cell offset and, plus one, the row
        ' number passed to SetXMLItemAcc2.
        Dim intShort As Short
        Dim strFilePath As String
        Dim strmsgitem As String

        ' Path prefix for every item, rebuilt from strmsgitem whenever the target section of the
        ' form changes.
        Dim setMsgNo1 As String = "" '設定情報取得関数に渡す用メッセージNO1


        ' Defaults the result to -1, so every early Exit Function reports failure; only the
        ' assignment after a completed run sets 0.
        SetXML20664_2 = -1

        'オブジェクトのインスタンス作成
        objDomTargetDoc = New MSXML2.DOMDocument60Class
        ' Passed to XMLLoad together with the node name DataRoot, and every item write below goes
        ' through this node.
        objTargetDataRoot = Nothing

        '申請書タイトルファイルをコピーする
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000020664030318" & ".xml"
        ' The template itself is never loaded or saved; all writes go to the _01 copy, so each
        ' call starts from the unchanged template content.
        FileSystem.FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\" & "495000020664030318" & "_01.xml")
        ' From here on the path names the working copy, which is then used for load, save,
        ' GetFileName and AppointSetFolder.
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000020664030318" & "_01.xml"

        'XMLファイル読み込み
        intResult = basXMLAccess.XMLLoad(strFilePath, _
                                        "DataRoot", _
                                        objDomTargetDoc, _
                                        objTargetDataRoot)
        ' A load failure logs -42 and returns the default -1 before any item is written.
        If intResult <> 0 Then
            basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'メッセージNO1セットする
        strmsgitem = "A-250073-102_1"
        ' With the trailing slash every path reads as prefix plus group plus element, e.g. the
        ' first write targets "A-250073-102_1/被保険者番号/被保険者番号4桁".
        setMsgNo1 = strmsgitem & "/"

        'DATAオブジェクト：被保険者番号4桁
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), setMsgNo1 & "被保険者番号" & "/" & "被保険者番号4桁", objTargetDataRoot)
        'DATAオブジェクト：被保険者番号6桁
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), setMsgNo1 & "被保険者番号" & "/" & "被保険者番号6桁", objTargetDataRoot)
        'DATAオブジェクト：被保険者番号CD
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), setMsgNo1 & "被保険者番号" & "/" & "被保険者番号CD", objTargetDataRoot)

        'DATAオブジェクト：事業所番号4桁
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), setMsgNo1 & "事業所番号" & "/" & "事業所番号4桁", objTargetDataRoot)
        'DATAオブジェクト：事業所番号6桁
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), setMsgNo1 & "事業所番号" & "/" & "事業所番号6桁", objTargetDataRoot)
        'DATAオブジェクト：事業所番号CD
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), setMsgNo1 & "事業所番号" & "/" & "事業所番号CD", objTargetDataRoot)

        'DATAオブジェクト：フリガナ
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), setMsgNo1 & "フリガナ", objTargetDataRoot)

        'DATAオブジェクト：氏名
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), setMsgNo1 & "六十歳に達した者の氏名", objTargetDataRoot)

        '事業所/
        'DATAオブジェクト：名称
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), setMsgNo1 & "事業所/" & "名称", objTargetDataRoot)
        'DATAオブジェクト：所在地
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), setMsgNo1 & "事業所/" & "所在地", objTargetDataRoot)
        '-事業所/電話番号/
        'DATAオブジェクト：市外局番
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), setMsgNo1 & "事業所/電話番号/" & "市外局番", objTargetDataRoot)
        'DATAオブジェクト：市内局番
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), setMsgNo1 & "事業所/電話番号/" & "市内局番", objTargetDataRoot)
        'DATAオブジェクト：加入者番号
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), setMsgNo1 & "事業所/電話番号/" & "加入者番号", objTargetDataRoot)

        '六十歳に達した者の住所又は居所/
        'DATAオブジェクト：郵便番号
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), setMsgNo1 & "六十歳に達した者の住所又は居所/郵便番号/" & "配達局番号", objTargetDataRoot)
        ' The postal code comes from two cells, 16 and 17, written as two sibling elements under
        ' the same 郵便番号 group.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), setMsgNo1 & "六十歳に達した者の住所又は居所/郵便番号/" & "町域番号", objTargetDataRoot)
        'DATAオブジェクト：住所
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), setMsgNo1 & "六十歳に達した者の住所又は居所/" & "住所", objTargetDataRoot)
        '-六十歳に達した者の住所又は居所/電話番号/
        'DATAオブジェクト：市外局番
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), setMsgNo1 & "六十歳に達した者の住所又は居所/電話番号/" & "市外局番", objTargetDataRoot)
        'DATAオブジェクト：市内局番
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), setMsgNo1 & "六十歳に達した者の住所又は居所/電話番号/" & "市内局番", objTargetDataRoot)
        'DATAオブジェクト：加入者番号
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), setMsgNo1 & "六十歳に達した者の住所又は居所/電話番号/" & "加入者番号", objTargetDataRoot)
        'DATAオブジェクト：六十歳に達した日等の年月日
        'DATAオブジェクト：年号
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), setMsgNo1 & "六十歳に達した日等の年月日/" & "年号", objTargetDataRoot)
        ' This date is split over cells 22 to 25 as era, year, month and day, each written to its
        ' own element.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), setMsgNo1 & "六十歳に達した日等の年月日/" & "年", objTargetDataRoot)
        'DATAオブジェクト：月
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), setMsgNo1 & "六十歳に達した日等の年月日/" & "月", objTargetDataRoot)

        'DATAオブジェクト：日
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), setMsgNo1 & "六十歳に達した日等の年月日/" & "日", objTargetDataRoot)

        '生年月日/
        'DATAオブジェクト：年号
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), setMsgNo1 & "六十歳に達した者の生年月日/" & "年号", objTargetDataRoot)
        ' The birth date uses the same four-part layout, from cells 26 to 29.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), setMsgNo1 & "六十歳に達した者の生年月日/" & "年", objTargetDataRoot)
        'DATAオブジェクト：月
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), setMsgNo1 & "六十歳に達した者の生年月日/" & "月", objTargetDataRoot)
        'DATAオブジェクト：日
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), setMsgNo1 & "六十歳に達した者の生年月日/" & "日", objTargetDataRoot)

        '-事業主/
        'DATAオブジェクト：住所
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), setMsgNo1 & "事業主/" & "住所", objTargetDataRoot)
        'DATAオブジェクト：氏名
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), setMsgNo1 & "事業主/" & "氏名", objTargetDataRoot)

        'DATAオブジェクト：確認印又は自筆による署名
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), setMsgNo1 & "確認印又は自筆による署名", objTargetDataRoot)

        '六十歳に達した日等の翌日　月
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), setMsgNo1 & "六十歳に達した日等の翌日/" & "月", objTargetDataRoot)
        '六十歳に達した日等の翌日　日
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), setMsgNo1 & "六十歳に達した日等の翌日/" & "日", objTargetDataRoot)

        '-賃金支払状況等/
        '賃金支払状況等1/被保険者期間算定対象期間/
        '前日/
        '月
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), setMsgNo1 & "賃金支払状況等1/被保険者期間算定対象期間_前日/" & "月", objTargetDataRoot)
        '日
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), setMsgNo1 & "賃金支払状況等1/被保険者期間算定対象期間_前日/" & "日", objTargetDataRoot)
        '基礎日数
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), setMsgNo1 & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objTargetDataRoot)

        '賃金支払状況等1/賃金支払対象期間/
        '前日/
        '月
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), setMsgNo1 & "賃金支払状況等1/賃金支払対象期間_前日/" & "月", objTargetDataRoot)
        '日
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), setMsgNo1 & "賃金支払状況等1/賃金支払対象期間_前日/" & "日", objTargetDataRoot)
        '基礎日数
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), setMsgNo1 & "賃金支払状況等1/賃金支払対象期間_基礎日数", objTargetDataRoot)


        ' Cells 40 to 43 hold the first wage row's amounts A, B, total and remark, written with
        ' SetXMLItemWrite; the twelve rows of 賃金支払状況等2 below go through SetXMLItemAcc2 instead.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), setMsgNo1 & "賃金支払状況等1/" & "賃金額A", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), setMsgNo1 & "賃金支払状況等1/" & "賃金額B", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), setMsgNo1 & "賃金支払状況等1/" & "賃金額計", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), setMsgNo1 & "賃金支払状況等1/" & "備考", objTargetDataRoot)

        '賃金支払状況等2/
        For intShort = 0 To 11
            ' Each pass reads 14 consecutive cells starting at 44 + 14 × intShort. Pass 0 reads
            ' cells 44 to 57 and pass 11 reads 198 to 211, so the special-notes cell 212 follows
            ' the last row directly. The fourth argument is the 1-based row number, 1 to 12.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "被保険者期間算定対象期間_開始", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "被保険者期間算定対象期間_開始", CShort(intShort + 1), "日", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "被保険者期間算定対象期間_終了", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "被保険者期間算定対象期間_終了", CShort(intShort + 1), "日", objTargetDataRoot)

            ' For the basic-day count, the path stops at 賃金支払状況等2 and the element name is passed
            ' as the last argument. For the start and end dates, the group name is part of the
            ' path and only 月 or 日 is passed last.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + intShort * 14)), setMsgNo1 & "賃金支払状況等2", CShort(intShort + 1), "被保険者期間算定対象期間_基礎日数", objTargetDataRoot)

            ' Offsets 5 to 8 of each row hold the wage-payment period's start and end month and
            ' day, mirroring offsets 0 to 3 above.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "賃金支払対象期間_開始", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "賃金支払対象期間_開始", CShort(intShort + 1), "日", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "賃金支払対象期間_終了", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + intShort * 14)), setMsgNo1 & "賃金支払状況等2/" & "賃金支払対象期間_終了", CShort(intShort + 1), "日", objTargetDataRoot)

            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + intShort * 14)), setMsgNo1 & "賃金支払状況等2", CShort(intShort + 1), "賃金支払対象期間_基礎日数", objTargetDataRoot)


            ' Offsets 10 to 13 of each row hold amounts A and B, their total and the remark; e.g.
            ' in row 3 (intShort = 2) amount A is cell 54 + 28 = 82.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + intShort * 14)), setMsgNo1 & "賃金支払状況等2", CShort(intShort + 1), "賃金額A", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + intShort * 14)), setMsgNo1 & "賃金支払状況等2", CShort(intShort + 1), "賃金額B", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(56 + intShort * 14)), setMsgNo1 & "賃金支払状況等2", CShort(intShort + 1), "賃金額計", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(57 + intShort * 14)), setMsgNo1 & "賃金支払状況等2", CShort(intShort + 1), "備考", objTargetDataRoot)

        Next

        'DATAオブジェクト：賃金に関する特記事項
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), setMsgNo1 & "賃金に関する特記事項", objTargetDataRoot)

        '-社会保険労務士記載欄/
        '作成年月日/
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), setMsgNo1 & "社会保険労務士記載欄/作成年月日/" & "年号", objTargetDataRoot)
        ' The preparation date is split over cells 213 to 216 as era, year, month and day, like
        ' the other dates in this form.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), setMsgNo1 & "社会保険労務士記載欄/作成年月日/" & "年", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), setMsgNo1 & "社会保険労務士記載欄/作成年月日/" & "月", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), setMsgNo1 & "社会保険労務士記載欄/作成年月日/" & "日", objTargetDataRoot)
        ' Cell 217 goes to a single element whose name joins two labels with an underscore rather
        ' than a slash, so it is one element and not a group.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), setMsgNo1 & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), setMsgNo1 & "社会保険労務士記載欄/" & "氏名", objTargetDataRoot)
        ' The phone number is split over cells 219 to 221 as area code, exchange and subscriber
        ' number, matching the other phone fields.
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), setMsgNo1 & "社会保険労務士記載欄/電話番号/市外局番", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), setMsgNo1 & "社会保険労務士記載欄/電話番号/市内局番", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), setMsgNo1 & "社会保険労務士記載欄/電話番号/加入者番号", objTargetDataRoot)
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), setMsgNo1 & "社会保険労務士記載欄/" & "付記欄", objTargetDataRoot)

        'メッセージNO1セットする
        strmsgitem = "A-250073-102_2"
        ' Switches the prefix to the _2 section. Everything written after this goes under
        ' "A-250073-102_2/", mostly beneath 続紙, while the two check flags sit directly under the
        ' prefix.
        setMsgNo1 = strmsgitem & "/"

        'DATAオブジェクト：賃金支払状況等2/
        For intShort = 0 To 11

            ' The continuation rows use the same 14-cell layout starting at 235. Pass 0 reads
            ' cells 235 to 248 and pass 11 reads 389 to 402, leaving 403 for the continuation
            ' notes and 404 to 405 for the flags. Row numbers again run 1 to 12.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(235 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(236 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intShort + 1), "日", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(237 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(238 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intShort + 1), "日", objTargetDataRoot)

            ' As in the first table, the basic-day count is addressed by group path plus row
            ' number plus element name.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(239 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2", CShort(intShort + 1), "被保険者期間算定対象期間_基礎日数", objTargetDataRoot)


            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(240 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/賃金支払対象期間_開始", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(241 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/賃金支払対象期間_開始", CShort(intShort + 1), "日", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(242 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/賃金支払対象期間_終了", CShort(intShort + 1), "月", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(243 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2/賃金支払対象期間_終了", CShort(intShort + 1), "日", objTargetDataRoot)

            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(244 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2", CShort(intShort + 1), "賃金支払対象期間_基礎日数", objTargetDataRoot)

            ' For example, in the last continuation row (intShort = 11) amount A is read from cell
            ' 245 + 154 = 399.
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(245 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2", CShort(intShort + 1), "賃金額A", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(246 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2", CShort(intShort + 1), "賃金額B", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(247 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2", CShort(intShort + 1), "賃金額計", objTargetDataRoot)
            intWriteCount = intWriteCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(248 + intShort * 14)), setMsgNo1 & "続紙/賃金支払状況等2", CShort(intShort + 1), "備考", objTargetDataRoot)

        Next

        'DATAオブジェクト：賃金に関する特記事項
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), setMsgNo1 & "続紙/賃金に関する特記事項", objTargetDataRoot)

        'DATAオブジェクト：check_flg
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), setMsgNo1 & "check_flg", objTargetDataRoot)

        'DATAオブジェクト：check_flg2
        intWriteCount = intWriteCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), setMsgNo1 & "check_flg2", objTargetDataRoot)

        ' Any nonzero total means the writes did not all return 0. The document is then dropped
        ' without saving, so the _01 copy on disk keeps only the template content.
        If intWriteCount <> 0 Then
            ' Error code -40 marks a failure while writing items, as distinct from -42 for
            ' loading, -46 for saving and -41 for the folder step.
            basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
            'UPGRADE_NOTE: オブジェクト objTargetDataRoot をガベージ コレクションできるようにするには、すべての参照を Nothing に設定しなければなりません。 詳細については、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"を参照してください。
            objTargetDataRoot = Nothing
            ' Both references are cleared before returning so that the DOM objects are not kept
            ' alive.
            objDomTargetDoc = Nothing
            Exit Function
        End If

        'XMLファイル書き込み
        intResult = basXMLAccess.XMLSave(strFilePath, objDomTargetDoc)
        ' XMLSave writes the filled DOM back over the _01 working copy; only a 0 result lets the
        ' file go on to the folder step.
        If intResult <> 0 Then
            ' A save failure logs -46 and returns -1, leaving the working copy in whatever state
            ' XMLSave left it.
            basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            'UPGRADE_NOTE: オブジェクト objTargetDataRoot をガベージ コレクションできるようにするには、すべての参照を Nothing に設定しなければなりません。 詳細については、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"を参照してください。
            objTargetDataRoot = Nothing
            objDomTargetDoc = Nothing
            Exit Function
        End If

        'XMLファイルを所定のフォルダに移動
        strFileName = basIkkatuRun.GetFileName(strFilePath)
        ' The set number is passed as 1-based, so the first call (intSinSetNum = 0) uses set 1.
        ' The name passed is the working copy's file name returned by GetFileName.
        intResult = basIkkatuRun.AppointSetFolder(strFilePath, CShort(intSinSetNum + 1), strFileName)
        If intResult <> 0 Then

            ' Failure to place the file logs -41, and the unit's file name is not set.
            basErrLogMake.ErrLogMake(-41, intSinseiNum, "")

            'UPGRADE_NOTE: オブジェクト objTargetDataRoot をガベージ コレクションできるようにするには、すべての参照を Nothing に設定しなければなりません。 詳細については、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"を参照してください。
            objTargetDataRoot = Nothing
            objDomTargetDoc = Nothing
            Exit Function
        End If
        ' The name is recorded in slot 0 of the unit's strTempFileName only after placement
        ' succeeded, so the caller sees a name only for a completed file.
        strSinseiUnit.strTempFileName(0) = strFileName

        ' The progress message uses the same 1-based set number, e.g. intSinSetNum = 2 logs "3
        ' セット目 申請書ファイル作成 完了!".
        basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        'UPGRADE_NOTE: オブジェクト objTargetDataRoot をガベージ コレクションできるようにするには、すべての参照を Nothing に設定しなければなりません。 詳細については、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"を参照してください。
        objTargetDataRoot = Nothing
        ' Clears both DOM references before the successful return, as the error paths after
        ' loading also do.
        objDomTargetDoc = Nothing

        ' The only place the result becomes 0; it is reached only after load, all writes, save and
        ' placement have succeeded.
        SetXML20664_2 = 0
        Exit Function

    End Function

End Module
