''' <summary>
''' Turns one parsed CSV row into a filled-in XML application file and places it in the numbered set
''' folder. SetXML20685 copies a template to a fixed working file, loads it through
''' basXMLAccess.XMLLoad, and writes each row cell to its own element path with SetXMLItemWrite. It
''' then saves the document through basXMLAccess.XMLSave and passes the saved file to
''' basIkkatuRun.AppointSetFolder. The steps must run in this order, because each one works on the
''' file the step before it produced. Each failure is logged through basErrLogMake.ErrLogMake with
''' its own code and returns -1; only a run that passes every step returns 0 and records the file
''' name in the caller's unit.
''' </summary>
Module basSetXML20685
    '********************************************************************************
    '機能: XMLに必要データをセットする関数
    '
    '引数: strFileLineData  T_FileData         　処理を行ったCSVのライン毎のデータ
    '      intSinSetNum     Integer            　申請書類 内連番
    '      strSinseiUnit    ikkatuSinFileUnit  　申請書インデックスと申請書を管理する構造体

    '返り値: 0   :正常
    '       -1   :エラー（エラーの種類はログに出力）
    '            ログ -40  :XML書式設定ｴﾗｰ
    '            ログ -41  :ファイルコピーエラー
    '            ログ -42  :XMLロードエラー
    '            ログ -46  :XMLセーブエラー

    '備考:
    '
    '履歴:2012/02/23 新規作成
    '    :2012/10/17 場所が示すエラーの種類が逆になっていたの（-40とｰ46）を修正。
    '     2015/05/15 マイナンバー対応
    '*********************************************************************************
    Private Const FileID As String = "495000020685030450"
    ''' <summary>
    ''' The result comes from a chain of gates: load, write all items, save, place in the folder.
    ''' The first gate that fails logs its code and leaves through Exit Function with the -1 preset
    ''' on entry. strFileLineData is only read. strSinseiUnit is written once, and only after
    ''' placement succeeds, so a failed row leaves the caller's unit as it was. intSinSetNum is
    ''' zero-based here and is shown one-based in the folder step and the log line.
    ''' </summary>
    Public Function SetXML20685(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        ' Running total of the SetXMLItemWrite results. It relies on the language default of 0 for
        ' a Short declared with no initializer. The writes go on after one of them fails. The
        ' total is checked once, after all 96 items, so a failing item does not stop the items
        ' after it from being written to the document.
        Dim intRet As Short         'リターン用変数

        ' Reused for the load, save and folder-placement results. Each is checked straight after
        ' its call, before the next call overwrites it.
        Dim intFncRtn As Short      '帰り値格納
        ' MSXML 6.0 DOM, created here on declaration. It holds the working copy between load and
        ' save, and XMLSave writes out exactly this instance.
        Dim objDOMDoc As New MSXML2.DOMDocument60
        ' Passed to XMLLoad together with the name DataRoot, then handed to every item write as
        ' the base for the prefixed paths. All writes therefore depend on the load step having run
        ' first.
        Dim objCurNode As MSXML2.IXMLDOMNode
        ' Name part of the working file, taken from its full path after the save. It is passed to
        ' AppointSetFolder and, on success, copied into strSinseiUnit.
        Dim strSinseiFileName As String
        ' Template path. It is only read, as the source of the copy, and is never loaded or
        ' changed.
        Dim strXMLFileName As String    'XMLファイルパス
        ' Working copy path. It is loaded, saved and then placed. All three steps must use this
        ' same path.
        Dim strDestXMLFileName As String    'XMLファイルパス
        ' Every item path is built as this prefix plus a slash-separated element path, for example
        ' A-250075-008_1/被保険者番号/被保険者番号4桁. Row cells 3 through 98 each feed exactly one item, and
        ' cells 0 to 2 are not read here. The cell order does not follow the element order:
        ' 就業時間1-3 come from cells 91-93, the employment-period items from 94-98, and 備考欄/備考 from
        ' cell 90, which is written last.
        Dim strPreFix As String     '項目名の接頭辞

        ' Starts the node reference empty before it is passed to XMLLoad, so the node used by the
        ' writes comes from that call alone.
        objCurNode = Nothing
        ' Preset failure value. Every Exit Function below returns -1 without setting it again, and
        ' only the final assignment turns it into 0.
        SetXML20685 = -1

        ' The template file name is the same digit string as FileID with no suffix, so template
        ' and working copy sit side by side in the application's XML folder.
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\495000020685030450.xml"

        ' Filling a copy keeps the template unchanged for the next row. The working name is fixed,
        ' so every call targets the same _01 file, and the filled result is only passed on through
        ' the AppointSetFolder step further down.
        FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ' Built the same way as the copy target above. If either expression changes without the
        ' other, the load would open a different file from the one just copied.
        strDestXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XMLのロード処理
        intFncRtn = basXMLAccess.XMLLoad(strDestXMLFileName _
                                         , "DataRoot" _
                                         , objDOMDoc _
                                         , objCurNode)
        ' Any nonzero load result counts as failure. Nothing has been written at this point; the
        ' only side effect so far is the working copy on disk.
        If intFncRtn <> 0 Then
            'ログ出力（Loadエラー）
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            ' Returns the preset -1 after logging code -42.
            Exit Function
        End If

        '接頭辞設定
        strPreFix = "A-250075-008_1" & "/"

        '申請者氏名
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)) _
                               , strPreFix & "氏名" _
                               , objCurNode)
        '被保険者番号/被保険者番号4桁
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)) _
                               , strPreFix & "被保険者番号/被保険者番号4桁" _
                               , objCurNode)
        '被保険者番号/被保険者番号6桁
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)) _
                               , strPreFix & "被保険者番号/被保険者番号6桁" _
                               , objCurNode)
        '被保険者番号/被保険者番号CD
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)) _
                               , strPreFix & "被保険者番号/被保険者番号CD" _
                               , objCurNode)
        '資格取得年月日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)) _
                               , strPreFix & "資格取得年月日/年号" _
                               , objCurNode)
        '資格取得年月日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)) _
                               , strPreFix & "資格取得年月日/年" _
                               , objCurNode)
        '資格取得年月日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)) _
                               , strPreFix & "資格取得年月日/月" _
                               , objCurNode)
        '資格取得年月日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)) _
                               , strPreFix & "資格取得年月日/日" _
                               , objCurNode)
        '育児休業開始年月日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)) _
                               , strPreFix & "育児休業開始年月日/年号" _
                               , objCurNode)
        '育児休業開始年月日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)) _
                               , strPreFix & "育児休業開始年月日/年" _
                               , objCurNode)
        '育児休業開始年月日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)) _
                               , strPreFix & "育児休業開始年月日/月" _
                               , objCurNode)
        '育児休業開始年月日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)) _
                               , strPreFix & "育児休業開始年月日/日" _
                               , objCurNode)
        '事業所番号/事業所番号4桁
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)) _
                               , strPreFix & "事業所番号/事業所番号4桁" _
                               , objCurNode)
        '事業所番号/事業所番号6桁
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)) _
                               , strPreFix & "事業所番号/事業所番号6桁" _
                               , objCurNode)
        '事業所番号/事業所番号CD
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)) _
                               , strPreFix & "事業所番号/事業所番号CD" _
                               , objCurNode)
        '管轄区分
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)) _
                               , strPreFix & "管轄区分" _
                               , objCurNode)
        '出産年月日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)) _
                               , strPreFix & "出産年月日/年号" _
                               , objCurNode)
        '出産年月日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)) _
                               , strPreFix & "出産年月日/年" _
                               , objCurNode)
        '出産年月日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)) _
                               , strPreFix & "出産年月日/月" _
                               , objCurNode)
        '出産年月日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)) _
                               , strPreFix & "出産年月日/日" _
                               , objCurNode)
        '支給単位期間1/支給単位期間1_初日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)) _
                               , strPreFix & "支給単位期間1/支給単位期間1_初日/年号" _
                               , objCurNode)
        '支給単位期間1/支給単位期間1_初日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)) _
                               , strPreFix & "支給単位期間1/支給単位期間1_初日/年" _
                               , objCurNode)
        '支給単位期間1/支給単位期間1_初日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)) _
                               , strPreFix & "支給単位期間1/支給単位期間1_初日/月" _
                               , objCurNode)
        '支給単位期間1/支給単位期間1_初日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)) _
                               , strPreFix & "支給単位期間1/支給単位期間1_初日/日" _
                               , objCurNode)
        '支給単位期間1/支給単位期間1_末日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)) _
                               , strPreFix & "支給単位期間1/支給単位期間1_末日/月" _
                               , objCurNode)
        '支給単位期間1/支給単位期間1_末日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)) _
                               , strPreFix & "支給単位期間1/支給単位期間1_末日/日" _
                               , objCurNode)
        '就業日数1
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)) _
                               , strPreFix & "就業日数1" _
                               , objCurNode)
        '就業時間1
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)) _
                               , strPreFix & "就業時間1" _
                               , objCurNode)
        '支払われた賃金額1
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)) _
                               , strPreFix & "支払われた賃金額1" _
                               , objCurNode)
        '支給単位期間2/支給単位期間2_初日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)) _
                               , strPreFix & "支給単位期間2/支給単位期間2_初日/年号" _
                               , objCurNode)
        '支給単位期間2/支給単位期間2_初日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)) _
                               , strPreFix & "支給単位期間2/支給単位期間2_初日/年" _
                               , objCurNode)
        '支給単位期間2/支給単位期間2_初日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)) _
                               , strPreFix & "支給単位期間2/支給単位期間2_初日/月" _
                               , objCurNode)
        '支給単位期間2/支給単位期間2_初日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)) _
                               , strPreFix & "支給単位期間2/支給単位期間2_初日/日" _
                               , objCurNode)
        '支給単位期間2/支給単位期間2_末日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)) _
                               , strPreFix & "支給単位期間2/支給単位期間2_末日/月" _
                               , objCurNode)
        '支給単位期間2/支給単位期間2_末日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)) _
                               , strPreFix & "支給単位期間2/支給単位期間2_末日/日" _
                               , objCurNode)
        '就業日数2
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)) _
                               , strPreFix & "就業日数2" _
                               , objCurNode)
        '就業時間2
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)) _
                               , strPreFix & "就業時間2" _
                               , objCurNode)
        '支払われた賃金額2
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)) _
                               , strPreFix & "支払われた賃金額2" _
                               , objCurNode)
        '最終支給単位期間/支給単位期間3_初日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)) _
                               , strPreFix & "最終支給単位期間/支給単位期間3_初日/年号" _
                               , objCurNode)
        '最終支給単位期間/支給単位期間3_初日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)) _
                               , strPreFix & "最終支給単位期間/支給単位期間3_初日/年" _
                               , objCurNode)
        '最終支給単位期間/支給単位期間3_初日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)) _
                               , strPreFix & "最終支給単位期間/支給単位期間3_初日/月" _
                               , objCurNode)
        '最終支給単位期間/支給単位期間3_初日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)) _
                               , strPreFix & "最終支給単位期間/支給単位期間3_初日/日" _
                               , objCurNode)
        '最終支給単位期間/支給単位期間3_末日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)) _
                               , strPreFix & "最終支給単位期間/支給単位期間3_末日/月" _
                               , objCurNode)
        '最終支給単位期間/支給単位期間3_末日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)) _
                               , strPreFix & "最終支給単位期間/支給単位期間3_末日/日" _
                               , objCurNode)
        '就業日数3
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)) _
                               , strPreFix & "就業日数3" _
                               , objCurNode)
        '就業時間3
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)) _
                               , strPreFix & "就業時間3" _
                               , objCurNode)
        '支払われた賃金額3
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)) _
                               , strPreFix & "支払われた賃金額3" _
                               , objCurNode)
        '職場復帰年月日_申請/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)) _
                               , strPreFix & "職場復帰年月日_申請/年号" _
                               , objCurNode)
        '職場復帰年月日_申請/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)) _
                               , strPreFix & "職場復帰年月日_申請/年" _
                               , objCurNode)
        '職場復帰年月日_申請/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)) _
                               , strPreFix & "職場復帰年月日_申請/月" _
                               , objCurNode)
        '職場復帰年月日_申請/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)) _
                               , strPreFix & "職場復帰年月日_申請/日" _
                               , objCurNode)
        '支給対象期間延長事由_期間/事由
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)) _
                               , strPreFix & "支給対象期間延長事由_期間/事由" _
                               , objCurNode)
        '支給対象期間延長事由_期間/延長期間_初日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)) _
                               , strPreFix & "支給対象期間延長事由_期間/延長期間_初日/年号" _
                               , objCurNode)
        '支給対象期間延長事由_期間/延長期間_初日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)) _
                               , strPreFix & "支給対象期間延長事由_期間/延長期間_初日/年" _
                               , objCurNode)
        '支給対象期間延長事由_期間/延長期間_初日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)) _
                               , strPreFix & "支給対象期間延長事由_期間/延長期間_初日/月" _
                               , objCurNode)
        '支給対象期間延長事由_期間/延長期間_初日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)) _
                               , strPreFix & "支給対象期間延長事由_期間/延長期間_初日/日" _
                               , objCurNode)
        '支給対象期間延長事由_期間/延長期間_末日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)) _
                               , strPreFix & "支給対象期間延長事由_期間/延長期間_末日/月" _
                               , objCurNode)
        '支給対象期間延長事由_期間/延長期間_末日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)) _
                               , strPreFix & "支給対象期間延長事由_期間/延長期間_末日/日" _
                               , objCurNode)
        '配偶者育休取得
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)) _
                               , strPreFix & "配偶者育休取得" _
                               , objCurNode)
        '配偶者の被保険者番号/被保険者番号4桁
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)) _
                               , strPreFix & "配偶者の被保険者番号/被保険者番号4桁" _
                               , objCurNode)
        '配偶者の被保険者番号/被保険者番号6桁
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)) _
                               , strPreFix & "配偶者の被保険者番号/被保険者番号6桁" _
                               , objCurNode)
        '配偶者の被保険者番号/被保険者番号CD
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)) _
                               , strPreFix & "配偶者の被保険者番号/被保険者番号CD" _
                               , objCurNode)
        '事業主証明欄/事業主証明年月日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)) _
                               , strPreFix & "事業主証明欄/事業主証明年月日/年号" _
                               , objCurNode)
        '事業主証明欄/事業主証明年月日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)) _
                               , strPreFix & "事業主証明欄/事業主証明年月日/年" _
                               , objCurNode)
        '事業主証明欄/事業主証明年月日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)) _
                               , strPreFix & "事業主証明欄/事業主証明年月日/月" _
                               , objCurNode)
        '事業主証明欄/事業主証明年月日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)) _
                               , strPreFix & "事業主証明欄/事業主証明年月日/日" _
                               , objCurNode)
        '事業主証明欄/事業所名_所在地
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)) _
                               , strPreFix & "事業主証明欄/事業所名_所在地" _
                               , objCurNode)
        '事業主証明欄/事業所_電話番号/市外局番
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)) _
                               , strPreFix & "事業主証明欄/事業所_電話番号/市外局番" _
                               , objCurNode)
        '事業主証明欄/事業所_電話番号/市内局番
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)) _
                               , strPreFix & "事業主証明欄/事業所_電話番号/市内局番" _
                               , objCurNode)
        '事業主証明欄/事業所_電話番号/加入者番号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)) _
                               , strPreFix & "事業主証明欄/事業所_電話番号/加入者番号" _
                               , objCurNode)
        '事業主証明欄/事業主氏名
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)) _
                               , strPreFix & "事業主証明欄/事業主氏名" _
                               , objCurNode)
        '申請欄/申請年月日/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)) _
                               , strPreFix & "申請欄/申請年月日/年号" _
                               , objCurNode)
        '申請欄/申請年月日/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)) _
                               , strPreFix & "申請欄/申請年月日/年" _
                               , objCurNode)
        '申請欄/申請年月日/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)) _
                               , strPreFix & "申請欄/申請年月日/月" _
                               , objCurNode)
        '申請欄/申請年月日/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)) _
                               , strPreFix & "申請欄/申請年月日/日" _
                               , objCurNode)
        '申請欄/あて先
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)) _
                               , strPreFix & "申請欄/あて先" _
                               , objCurNode)
        '申請欄/申請者氏名
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)) _
                               , strPreFix & "申請欄/申請者氏名" _
                               , objCurNode)
        'その他賃金に関する特記事項1
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)) _
                               , strPreFix & "その他賃金に関する特記事項1" _
                               , objCurNode)
        'その他賃金に関する特記事項2
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)) _
                               , strPreFix & "その他賃金に関する特記事項2" _
                               , objCurNode)
        '社会保険労務士記載欄/作成年月日_提出代行者_事務代理者
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)) _
                               , strPreFix & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者" _
                               , objCurNode)
        '社会保険労務士記載欄/社会保険労務士_氏名
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)) _
                               , strPreFix & "社会保険労務士記載欄/社会保険労務士_氏名" _
                               , objCurNode)
        '社会保険労務士記載欄/電話番号/市外局番
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)) _
                               , strPreFix & "社会保険労務士記載欄/電話番号/市外局番" _
                               , objCurNode)
        '社会保険労務士記載欄/電話番号/市内局番
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)) _
                               , strPreFix & "社会保険労務士記載欄/電話番号/市内局番" _
                               , objCurNode)
        '社会保険労務士記載欄/電話番号/加入者番号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)) _
                               , strPreFix & "社会保険労務士記載欄/電話番号/加入者番号" _
                               , objCurNode)
        '備考欄/賃金締切日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)) _
                               , strPreFix & "備考欄/賃金締切日" _
                               , objCurNode)
        '備考欄/賃金支払日_当翌月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)) _
                               , strPreFix & "備考欄/賃金支払日_当翌月" _
                               , objCurNode)
        '備考欄/賃金支払日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)) _
                               , strPreFix & "備考欄/賃金支払日" _
                               , objCurNode)
        '備考欄/通勤手当の有無
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)) _
                               , strPreFix & "備考欄/通勤手当の有無" _
                               , objCurNode)
        '備考欄/通勤手当の期間
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)) _
                               , strPreFix & "備考欄/通勤手当の期間" _
                               , objCurNode)
        '備考欄/通勤手当の期間_その他
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)) _
                               , strPreFix & "備考欄/通勤手当の期間_その他" _
                               , objCurNode)
        '備考欄/雇用期間/雇用期間の定め
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)) _
                               , strPreFix & "備考欄/雇用期間/雇用期間の定め" _
                               , objCurNode)
        '備考欄/雇用期間/雇用期間_終了/年号
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)) _
                               , strPreFix & "備考欄/雇用期間/雇用期間_終了/年号" _
                               , objCurNode)
        '備考欄/雇用期間/雇用期間_終了/年
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)) _
                               , strPreFix & "備考欄/雇用期間/雇用期間_終了/年" _
                               , objCurNode)
        '備考欄/雇用期間/雇用期間_終了/月
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)) _
                               , strPreFix & "備考欄/雇用期間/雇用期間_終了/月" _
                               , objCurNode)
        '備考欄/雇用期間/雇用期間_終了/日
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)) _
                               , strPreFix & "備考欄/雇用期間/雇用期間_終了/日" _
                               , objCurNode)
        '備考欄/備考
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)) _
                               , strPreFix & "備考欄/備考" _
                               , objCurNode)

        ' A zero total lets the save run. For example, if every one of the 96 writes returns 0 the
        ' total stays 0; a single nonzero result makes the total nonzero, so the row is logged
        ' with -40 and the document is not saved.
        If intRet <> 0 Then
            'ログ出力（XML書式設定エラー）
            Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
            ' The node and document references are cleared before leaving, so nothing from this
            ' row is held after the -40 exit.
            objCurNode = Nothing
            ' Clearing the document drops the unsaved changes; the working file on disk keeps the
            ' copied template content.
            objDOMDoc = Nothing
            ' Returns the preset -1. The save and folder placement are skipped.
            Exit Function
        End If

        'XMLファイルのセーブ
        intFncRtn = basXMLAccess.XMLSave(strDestXMLFileName _
                                         , objDOMDoc)
        ' The save writes the filled DOM back over the working copy. A nonzero result is logged as
        ' -46, and the file is not passed on to the set folder.
        If intFncRtn <> 0 Then
            'ログ出力
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            ' Same release of references as on the other failure paths, done here before the -46
            ' exit.
            objCurNode = Nothing
            ' Releases the document after the failed save. The on-disk state of the working file
            ' after such a failure depends on XMLSave.
            objDOMDoc = Nothing
            ' Returns the preset -1 without touching strSinseiUnit.
            Exit Function
        End If

        'ファイル名の取得
        strSinseiFileName = basIkkatuRun.GetFileName(strDestXMLFileName)

        ' Placement gets the full working path, the set number and the bare file name. The set
        ' number is one-based here: for intSinSetNum = 0 the call receives 1.
        intFncRtn = basIkkatuRun.AppointSetFolder(strDestXMLFileName _
                                                  , intSinSetNum + 1 _
                                                  , strSinseiFileName)
        ' A nonzero placement result is logged as -41. The file is then saved in the working
        ' folder, but strSinseiUnit is not updated.
        If intFncRtn <> 0 Then
            'ログ出力（ファイルコピーエラー）
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
            ' References are released here too, even though the XML work has already finished.
            objCurNode = Nothing
            ' Releases the saved document before the -41 exit.
            objDOMDoc = Nothing
            Exit Function
        End If

        ' Runs only after load, all writes, save and placement have succeeded, so a name stored in
        ' the unit always refers to a file that was handed to the set folder.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' Addition binds tighter than &, so the number is computed first: for intSinSetNum = 2 the
        ' log line begins with 3 セット目.
        Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' The success path releases the node reference the same way the failure paths do.
        objCurNode = Nothing
        ' Releases the document after the save and placement have finished with the file.
        objDOMDoc = Nothing

        ' This is the only place that turns the preset -1 into 0, so a 0 result means every step
        ' above has run.
        SetXML20685 = 0

    End Function
End Module
