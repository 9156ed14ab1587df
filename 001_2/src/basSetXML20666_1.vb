' Builds one filled XML form file from one input record. A template XML is copied to a working
' file and loaded as a DOM, and each cell of the record is written into an element under a fixed
' form prefix. The document is then saved and placed into the folder of the current application
' set. The steps must run in the order load, write, save, place, because each one uses the file or
' node produced by the step before it. Each failure writes its own code to the error log and
' leaves the function's preset -1 result, so the caller only sees success or failure.
Imports MSXML2

''' <summary>
''' The only module-level item is the template ID constant, so nothing is carried from one call to
''' the next and every call starts again from a fresh copy of the template.
''' </summary>
Module basSetXML20666_1
    '========================================================================================
    '機能      : XML出力処理(495000020666030320_01分)
    '
    '返り値    :  0=正常
    '           :  0以外=エラー
    '
    '引数      : strFileLineData() As T_FileData - （I)入力レコードデータ格納領域
    '          : intSinSetNum  As Integer        - （I)申請書セット数
    '          : strSinseiUnit As ikkatuSinFileUnit - (I/O)申請データ情報
    '
    '作成日    : 2010/03/08
    '更新日    : ----/--/--
    '========================================================================================
    '2010.03.08 Add  被保険者の個人番号収録対応

    Private Const FileID As String = "495000020666030320"
    ''' <summary>
    ''' Returns 0 only after the load, all field writes, the save and the folder placement have
    ''' succeeded. The cause of a failure appears only as a log code: -42 for load, -40 for field
    ''' writes, -46 for save and -41 for placement. strFileLineData is only read here. strSinseiUnit
    ''' gets the output file name only on the success path.
    ''' </summary>
    Public Function SetXML20666_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                     ByVal intSinSetNum As Short, _
                     ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        'XML読み込み処理-----------------------------------------------------------------------
        '変数定義
        Dim SetRet As Short
        ' Receives the status of XMLLoad and later of XMLSave; 0 means success and any other value
        ' ends the function with its -1 result.
        Dim RetXML As Short
        ' Passed to XMLLoad together with the root name DataRoot, and then given to every
        ' SetXMLItemWrite call along with a path relative to it.
        Dim objItemNode As IXMLDOMNode      '要素ノード(アイテム)のノード
        ' A new DOM document is created on each call and set to Nothing on every exit path after
        ' the load, so no document stays alive between calls.
        Dim objDOMDocument As New DOMDocument60         'DOMDocument操作用

        '初期値設定
        objItemNode = Nothing
        ' Preset to -1 so that every Exit Function before the final assignment reports failure
        ' without setting the result again.
        SetXML20666_1 = -1
        Dim strSetFormFile As String
        Dim strFileHozon As String
        Dim strSinseiFileName As String
        Dim strTempKojinNo As String

        'XMLファイルロード
        strSetFormFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template is copied and the copy is edited, so the template itself stays unchanged.
        ' For example, XML\495000020666030320.xml under the application folder becomes
        ' XML\495000020666030320_01.xml in the same folder. Because this name is fixed, every call
        ' reuses the same working path.
        FileCopy(strSetFormFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        ' This must be exactly the path the copy just wrote to; otherwise the load, save and
        ' placement below would work on a different file than the fresh copy.
        strFileHozon = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"
        ' The root element name DataRoot is passed to the loader; any nonzero status is treated as
        ' a failed load.
        RetXML = basXMLAccess.XMLLoad(strFileHozon, "DataRoot", objDOMDocument, objItemNode)
        If RetXML <> 0 Then

            'ロード失敗時はエラー処理
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            ' Logged with code -42 using the current application number; the result stays -1.
            Exit Function
        End If
        '-----------------------------------------------------------------------------------------

        '提出用帳票ファイル設定処理
        '帳票パスと項目座標定義を処理毎にアレンジする-------------------------------------------------------------
        Dim strFormPath As String = "A-250075-007_1/"     '帳票パスの除く部分
        '----------------------------------------------------------------------------------------------------

        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strFormPath & "被保険者番号/被保険者番号4桁", objItemNode)
        ' Each value is trimmed before it is written, and each write status is added into SetRet
        ' instead of being checked at once. A failing field therefore does not stop the writes
        ' after it, and the total is judged only once, after all fields. SetRet starts at 0 as a
        ' Short with no initial value. Cells 3 to 101 follow the form's field order, while cells
        ' 102 to 108 are read out of sequence at the points where their fields sit in the form.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strFormPath & "被保険者番号/被保険者番号6桁", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strFormPath & "被保険者番号/被保険者番号CD", objItemNode)
        ' Each date is split into era name, year, month and day, each in its own cell and element.
        ' Here cells 6 to 9 feed the four parts of the qualification acquisition date.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strFormPath & "資格取得年月日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strFormPath & "資格取得年月日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strFormPath & "資格取得年月日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strFormPath & "資格取得年月日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strFormPath & "事業所番号/事業所番号4桁", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strFormPath & "事業所番号/事業所番号6桁", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strFormPath & "事業所番号/事業所番号CD", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strFormPath & "育児休業開始年月日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strFormPath & "育児休業開始年月日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strFormPath & "育児休業開始年月日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strFormPath & "育児休業開始年月日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strFormPath & "出産年月日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strFormPath & "出産年月日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strFormPath & "出産年月日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strFormPath & "出産年月日/日", objItemNode)
        ' The personal number element is written only when cell 107 or cell 108 is non-blank after
        ' trimming. If both are blank, the element is not touched and keeps whatever the template
        ' holds.
        If Trim(strFileLineData.strFileCellData(107)) <> "" Or Trim(strFileLineData.strFileCellData(108)) <> "" Then
            ' The two cells are decoded separately by MyNoDec and joined in the order 107 then
            ' 108. Unlike every other field, the raw cells are passed without Trim, and the joined
            ' value is written without Trim.
            strTempKojinNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(107)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(108))
            SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(strTempKojinNo, strFormPath & "個人番号", objItemNode)
        End If
        ' The regular sequence resumes at cell 21 with the insured person's postal code, address
        ' and telephone parts.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strFormPath & "被保険者の住所_郵便番号/配達局番号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strFormPath & "被保険者の住所_郵便番号/町域番号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strFormPath & "被保険者の住所_漢字_市区郡及び町村名", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strFormPath & "被保険者の住所_漢字_丁目_番地", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strFormPath & "被保険者の住所_漢字_アパート_マンション名等", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strFormPath & "被保険者の電話番号/市外局番", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strFormPath & "被保険者の電話番号/市内局番", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strFormPath & "被保険者の電話番号/加入者番号", objItemNode)
        ' In each payment unit period, the first day has era, year, month and day, but the last
        ' day has only month and day. Period 1 uses cells 29 to 36, with its working hours taken
        ' from cell 102.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strFormPath & "支給単位期間1/支給単位期間1_初日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strFormPath & "支給単位期間1/支給単位期間1_初日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strFormPath & "支給単位期間1/支給単位期間1_初日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strFormPath & "支給単位期間1/支給単位期間1_初日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strFormPath & "支給単位期間1/支給単位期間1_末日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strFormPath & "支給単位期間1/支給単位期間1_末日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strFormPath & "就業日数1", objItemNode)
        ' Working hours come from the extra cells: 102 here, and 103 and 104 for the second and
        ' third periods. They are placed between working days and wages to follow the form layout.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strFormPath & "就業時間1", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strFormPath & "支払われた賃金額1", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strFormPath & "支給単位期間2/支給単位期間2_初日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strFormPath & "支給単位期間2/支給単位期間2_初日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strFormPath & "支給単位期間2/支給単位期間2_初日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strFormPath & "支給単位期間2/支給単位期間2_初日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strFormPath & "支給単位期間2/支給単位期間2_末日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strFormPath & "支給単位期間2/支給単位期間2_末日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strFormPath & "就業日数2", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strFormPath & "就業時間2", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strFormPath & "支払われた賃金額2", objItemNode)
        ' The third period uses the same cell pattern as the first two (cells 45 to 52, hours from
        ' 104) but sits under the 最終支給単位期間 group in the template.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strFormPath & "最終支給単位期間/支給単位期間3_初日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strFormPath & "最終支給単位期間/支給単位期間3_初日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strFormPath & "最終支給単位期間/支給単位期間3_初日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strFormPath & "最終支給単位期間/支給単位期間3_初日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strFormPath & "最終支給単位期間/支給単位期間3_末日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strFormPath & "最終支給単位期間/支給単位期間3_末日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strFormPath & "就業日数3", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strFormPath & "就業時間3", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strFormPath & "支払われた賃金額3", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strFormPath & "職場復帰年月日_申請/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strFormPath & "職場復帰年月日_申請/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strFormPath & "職場復帰年月日_申請/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strFormPath & "職場復帰年月日_申請/日", objItemNode)
        ' The extension reason and the extension period use cells 57 to 63; the period's last day
        ' again has only month and day.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strFormPath & "支給対象期間延長事由_期間/事由", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strFormPath & "支給対象期間延長事由_期間/延長期間_初日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strFormPath & "支給対象期間延長事由_期間/延長期間_初日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strFormPath & "支給対象期間延長事由_期間/延長期間_初日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strFormPath & "支給対象期間延長事由_期間/延長期間_初日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strFormPath & "支給対象期間延長事由_期間/延長期間_末日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strFormPath & "支給対象期間延長事由_期間/延長期間_末日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strFormPath & "配偶者育休取得", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strFormPath & "配偶者の被保険者番号/配偶者の被保険者番号4桁", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strFormPath & "配偶者の被保険者番号/配偶者の被保険者番号6桁", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strFormPath & "配偶者の被保険者番号/配偶者の被保険者番号CD", objItemNode)
        ' The employer certification date, office location, telephone parts and employer name use
        ' cells 68 to 76 under one group.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strFormPath & "事業主証明欄/事業主証明年月日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strFormPath & "事業主証明欄/事業主証明年月日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strFormPath & "事業主証明欄/事業主証明年月日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strFormPath & "事業主証明欄/事業主証明年月日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strFormPath & "事業主証明欄/事業所名_所在地", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strFormPath & "事業主証明欄/事業所名_電話番号/市外局番", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strFormPath & "事業主証明欄/事業所名_電話番号/市内局番", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strFormPath & "事業主証明欄/事業所名_電話番号/加入者番号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strFormPath & "事業主証明欄/事業主氏名", objItemNode)
        ' The application date, addressee and applicant name with its reading use cells 77 to 83.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strFormPath & "申請欄/申請年月日/年号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strFormPath & "申請欄/申請年月日/年", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strFormPath & "申請欄/申請年月日/月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strFormPath & "申請欄/申請年月日/日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strFormPath & "申請欄/あて先", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strFormPath & "申請欄/申請者氏名_フリガナ", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strFormPath & "申請欄/申請者氏名", objItemNode)
        ' Payee bank fields use cells 84 to 89. The two items of the sub-group that follows come
        ' from cells 105 and 106, placed here to match the form and not the cell order.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strFormPath & "払渡希望金融機関/金融機関フリガナ", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strFormPath & "払渡希望金融機関/金融機関名", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strFormPath & "払渡希望金融機関/本店支店区分", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strFormPath & "払渡希望金融機関/金融機関コード", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strFormPath & "払渡希望金融機関/店舗コード", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strFormPath & "払渡希望金融機関/預金通帳の口座番号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strFormPath & "払渡希望金融機関/ゆうちょ銀行/記号番号", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strFormPath & "払渡希望金融機関/ゆうちょ銀行/口座番号", objItemNode)
        ' The remarks section uses cells 90 to 96: wage closing day, payment day and its month
        ' type, commuting allowance details and free remarks.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strFormPath & "備考欄/賃金締切日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strFormPath & "備考欄/賃金支払日_当翌月", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strFormPath & "備考欄/賃金支払日", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strFormPath & "備考欄/通勤手当の有無", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strFormPath & "備考欄/通勤手当の期間", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strFormPath & "備考欄/通勤手当の期間_その他", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strFormPath & "備考欄/備考", objItemNode)
        ' The last sequential cells, 97 to 101, fill the labour and social security attorney
        ' section; cell 101 is the highest index in the regular sequence.
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strFormPath & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strFormPath & "社会保険労務士記載欄/社会保険労務士_氏名", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strFormPath & "社会保険労務士記載欄/電話番号/市外局番", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strFormPath & "社会保険労務士記載欄/電話番号/市内局番", objItemNode)
        SetRet = SetRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strFormPath & "社会保険労務士記載欄/電話番号/加入者番号", objItemNode)

J_END:
        ' A nonzero total logs -40 and ends the function before the save, so a partly written
        ' document is never saved to the working file.
        If SetRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            objItemNode = Nothing
            objDOMDocument = Nothing
            Exit Function
        End If

        'XMLファイルセーブ
        RetXML = basXMLAccess.XMLSave(strFileHozon, objDOMDocument)
        ' The save writes back to the working copy path, not the template.
        If RetXML <> 0 Then

            'セーブ失敗時はエラー処理
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            ' Both DOM references are cleared before leaving, the same as on the other exits after
            ' the load.
            objItemNode = Nothing
            objDOMDocument = Nothing
            Exit Function
        End If

        'ファイル名変更　フォルダ配置
        strSinseiFileName = basIkkatuRun.GetFileName(strFileHozon)
        ' The set number is passed one-based: an intSinSetNum of 0 gives set 1. The name passed
        ' along is taken from the working copy path by GetFileName.
        SetRet = basIkkatuRun.AppointSetFolder(strFileHozon, intSinSetNum + 1, strSinseiFileName)
        ' A nonzero placement status logs -41. The saved working copy has already been written at
        ' this point, but no file name is recorded in strSinseiUnit.
        If SetRet <> 0 Then

            'セット処理失敗時はエラー処理
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objItemNode = Nothing
            objDOMDocument = Nothing
            Exit Function
        End If

        'セットした帳票ファイル情報を記録する
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' The log line uses the same one-based set number as the placement, so set index 0 is
        ' logged as "1 セット目 申請書ファイル作成 完了!".
        basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' The DOM references are released before the success result is set.
        objItemNode = Nothing
        objDOMDocument = Nothing
        ' This is the only assignment of 0, reached only after the placement succeeded and the
        ' file name was recorded.
        SetXML20666_1 = 0
    End Function

End Module
