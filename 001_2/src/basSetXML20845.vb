' Builds the application XML for one input line of this form. A template is copied to a working
' file and loaded, and more than seventy trimmed cells of strFileLineData are written into items
' under one path prefix. The document is then saved, moved to the current set's folder, and its
' name recorded in the caller's unit. The results of SetXMLItemWrite are summed into OtherErrFlag
' and checked only after the last write, so every write is attempted even when an earlier one
' fails. Any failing step logs its own code and returns -1; success returns 0.
Option Strict Off
Option Explicit On
Module basSetXML20845
	
	'---------------------------------------------------------------------------------
	' 機能      : 特定適用事業所に係る短時間労働者資格取得届（様式第２７号） XMLデータ作成関数
	'
	' 返り値    : 0   - 正常終了
	'           : 0外 - 異常終了
	'
	' 機能説明  : XMLデータ作成処理を行う
	'---------------------------------------------------------------------------------
    Private Const FileID As String = "495000020845030667"

    Function SetXML20845(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim objDom As MSXML2.DOMDocument60

        Dim objParent As MSXML2.IXMLDOMNode

        Dim rtn As Short
        Dim OtherErrFlag As Short
        Dim strTmpXMLFileName As String

        Dim strCopyBeforeFileName As String

        Dim strFileName As String
        Dim strHihknSeibetu As String
        Dim strCodeP As String

        objDom = New MSXML2.DOMDocument60Class
        objParent = Nothing
        ' Preset to -1 so that each Exit Function below returns failure; 0 is assigned only at the
        ' end.
        SetXML20845 = -1
        OtherErrFlag = 0

        strCopyBeforeFileName = My.Application.Info.DirectoryPath & "\XML\495000020845030667.xml"
        ' Only the _01 working copy is edited and moved, so the template stays intact for the next
        ' call. A failed copy raises an exception, which is not caught here.
        FileCopy(strCopyBeforeFileName, My.Application.Info.DirectoryPath & "\XML\495000020845030667_01.xml")

        strTmpXMLFileName = My.Application.Info.DirectoryPath & "\XML\495000020845030667_01.xml"
        rtn = XMLLoad(strTmpXMLFileName, "DataRoot", objDom, objParent)

        ' A load failure is logged with -42 and exits before any cell is written.
        If rtn <> 0 Then
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
        ' Each item path below is this prefix followed by a slash-separated path that is written
        ' relative to objParent. For example, the first item is the prefix plus 被保険者番号/被保険者番号4桁.
        strCodeP = "G00005-A-250045-001_1/"

        ' Cells 3 to 5 carry the insured person number as its four-digit part, six-digit part and
        ' check digit. Each write's result is added to OtherErrFlag, so a single write returning 1
        ' while the others return 0 leaves a total of 1, which later stops the save.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strCodeP & "被保険者番号/被保険者番号4桁", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strCodeP & "被保険者番号/被保険者番号6桁", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strCodeP & "被保険者番号/被保険者番号CD", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strCodeP & "取得", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strCodeP & "性別", objParent)
        ' Cells 8 to 10 give the office number in the same four-digit, six-digit and check-digit
        ' split.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strCodeP & "事業所番号/事業所番号4桁", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strCodeP & "事業所番号/事業所番号6桁", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strCodeP & "事業所番号/事業所番号CD", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strCodeP & "被保険者となったことの原因", objParent)
        ' Wage is two items, the payment form and the monthly amount. Weekly scheduled working
        ' time follows later as separate hour and minute items in cells 16 and 17.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strCodeP & "賃金/支払の態様", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strCodeP & "賃金/賃金月額", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strCodeP & "雇用形態", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strCodeP & "職種", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strCodeP & "一週間の所定労働時間/時間", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strCodeP & "一週間の所定労働時間/分", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strCodeP & "契約期間の定め", objParent)
        ' The contract start and end dates each take four cells (era, year, month and day), so
        ' cells 19 to 22 form the start and cells 23 to 26 the end. All of them are nested under
        ' the item for a fixed contract period.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間開始/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間開始/日", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間終了/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約期間終了/日", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strCodeP & "契約期間の定めの有無/契約期間の定め有/契約更新条項有無", objParent)
        ' Remarks and the employer's address come from cells 29 and 30, and the addressee from
        ' cell 32.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strCodeP & "備考", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strCodeP & "事業主/住所", objParent)

        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strCodeP & "あて先", objParent)
        ' The labour and social security attorney section takes its creation date from cells 33 to
        ' 36, the representative display from 37 and the name from 38. Its telephone number is
        ' split into area code, exchange and subscriber number in cells 39 to 41.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strCodeP & "社会保険労務士記載欄/作成年月日/年号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strCodeP & "社会保険労務士記載欄/作成年月日/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strCodeP & "社会保険労務士記載欄/作成年月日/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strCodeP & "社会保険労務士記載欄/作成年月日/日", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strCodeP & "社会保険労務士記載欄/提出代行者事務代理者の表示", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strCodeP & "社会保険労務士記載欄/氏名", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strCodeP & "社会保険労務士記載欄/電話番号/市外局番", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strCodeP & "社会保険労務士記載欄/電話番号/市内局番", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strCodeP & "社会保険労務士記載欄/電話番号/加入者番号", objParent)

        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strCodeP & "社会保険労務士記載欄/付記欄", objParent)
        ' Birth date, qualification acquisition date and notification date use the same era, year,
        ' month and day pattern, in cells 43 to 46, 47 to 50 and 51 to 54.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strCodeP & "生年月日/年号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strCodeP & "生年月日/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strCodeP & "生年月日/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strCodeP & "生年月日/日", objParent)

        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strCodeP & "資格取得年月日/年号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strCodeP & "資格取得年月日/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strCodeP & "資格取得年月日/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strCodeP & "資格取得年月日/日", objParent)

        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strCodeP & "届出年月日/年号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strCodeP & "届出年月日/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strCodeP & "届出年月日/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strCodeP & "届出年月日/日", objParent)

        ' Office name, employer name and employer telephone come from cells 55 to 59. They are
        ' followed by the insured person's name and its kana reading, then the changed name and
        ' its reading, in cells 60 to 63.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strCodeP & "事業所名称", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strCodeP & "事業主/氏名", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strCodeP & "事業主/電話番号/市外局番", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strCodeP & "事業主/電話番号/市内局番", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strCodeP & "事業主/電話番号/加入者番号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strCodeP & "被保険者氏名", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strCodeP & "被保険者氏名フリガナ", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strCodeP & "変更後の氏名", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strCodeP & "変更後の氏名フリガナ", objParent)
        ' Cells 64 to 70 supply nationality or region, residence status, period of stay as year,
        ' month and day, permission for activity outside status, and dispatch or contract work
        ' type.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strCodeP & "国籍_地域", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strCodeP & "在留資格", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strCodeP & "在留期間/年", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strCodeP & "在留期間/月", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strCodeP & "在留期間/日", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strCodeP & "資格外活動許可の有無", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strCodeP & "派遣_請負就労区分", objParent)


        ' The individual number is built from cells 71 and 73. It is written only if at least one
        ' of them is non-blank after trimming; when both are blank, the item is skipped and keeps
        ' whatever the template holds.
        If Trim(strFileLineData.strFileCellData(71)) <> "" Or Trim(strFileLineData.strFileCellData(73)) <> "" Then
            ' The cells reach MyNoDec untrimmed, since the trim above serves only the test. The
            ' results are concatenated with cell 71's part first.
            strHihknSeibetu = MyNoDec(strFileLineData.strFileCellData(71)) & MyNoDec(strFileLineData.strFileCellData(73))
            OtherErrFlag = OtherErrFlag + SetXMLItemWrite(strHihknSeibetu, strCodeP & "個人番号", objParent)
        End If

        ' Cell 72, read between the two number cells, holds the job placement route. Cells 74 to
        ' 78 then give the romanized name, the reason residence status is unknown, the residence
        ' card number, whether a returned official XML is wanted, and a free field.
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strCodeP & "就職経路", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strCodeP & "被保険者氏名ローマ字", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strCodeP & "在留資格_不明理由", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strCodeP & "在留カード番号", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strCodeP & "公文書XML返戻希望の有無", objParent)
        OtherErrFlag = OtherErrFlag + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strCodeP & "申請者用自由入力欄", objParent)

        ' Checked once, after all writes. A nonzero total logs -40 and returns without saving, so
        ' the working copy on disk keeps the template's content.
        If OtherErrFlag <> 0 Then
            ErrLogMake(-40, intSinseiNum, "")
            objParent = Nothing
            objDom = Nothing

            Exit Function
        End If

        'XMLファイルのセーブ
        rtn = XMLSave(strTmpXMLFileName, objDom)

        ' A save failure logs -46; the file is then neither moved nor recorded in the unit.
        If rtn <> 0 Then
            ErrLogMake(-46, intSinseiNum, "")
            objParent = Nothing
            objDom = Nothing

            Exit Function
        End If

        ' The name comes from the working path and is passed together with that path to
        ' AppointSetFolder.
        strFileName = GetFileName(strTmpXMLFileName)

        'セット別対象フォルダに移動
        rtn = AppointSetFolder(strTmpXMLFileName, intSinSetNum + 1, strFileName)

        ' A failed move logs -41 and leaves strSinseiFileName unchanged.
        If rtn <> 0 Then
            ErrLogMake(-41, intSinseiNum, "")
            objParent = Nothing
            objDom = Nothing

            Exit Function
        End If

        strSinseiUnit.strSinseiFileName = strFileName

        ' Sets are counted from one in both folders and log, so an intSinSetNum of 2 is moved to
        ' and logged as set 3.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        objParent = Nothing
        objDom = Nothing
        SetXML20845 = 0


    End Function
End Module
