' Builds one application XML data file from a single parsed input row and files it into the
' numbered set folder. The steps run in a fixed order: copy a fixed template to a working file,
' load it, write each non-blank input cell into its named element, check the write results
' together, save, then hand the saved file to the set folder and record its name. Cells 3 to 162
' of strFileLineData.strFileCellData feed XMLItemWrite calls that are all rooted at the node
' XMLLoad returns. Page 1 holds the business, insured-person and dependent 1–2 fields, and page 2
' holds dependents 3–5, attachments and notice format. Each failing stage logs its own code
' through ErrLogMake and returns -1, and only a run that reaches the end returns 0.
Option Strict Off
Option Explicit On

''' <summary>
''' Holds no module-level state of its own. The only shared value it reads is
''' basIkkatuRun.intSinseiNum, which it passes to every error log call. The set number parameter is
''' used only for folder placement and the completion log.
''' </summary>
Module basSetXML5634
	
	'************************************************************************************************
	'* 機能     : 会社提出フォルダセットＡタイプ（３－５－６３４）
    '*          : 申請書XMLデータを作成する
	'* 
	'* 戻り値   : 0            ： 正常終了
	'*          : 0以外        ： エラー
	'* 
	'* 機能説明 : 
	'* 
	'* 備考     : 
	'************************************************************************************************
    Function SetXML5634(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' Holds the return code of whichever helper ran last. Every call overwrites it, so it only
        ' means something right after the call that set it.
        Dim lngRtn As Short
        ' Running total of XMLItemWrite return codes. A Short starts at 0, so a run where every
        ' executed write returns 0 leaves it at 0. For example, write results of 0, 0 and -1 leave
        ' it at -1. It is tested once, after the last write, so a failing write does not stop the
        ' writes that follow.
        Dim lngSetRtn As Short
        ' Owns the loaded document. The same object goes into XMLLoad and later into XMLSave, so
        ' the edits made through xmlNode are the ones that get saved.
        Dim xmlDom As MSXML2.DOMDocument60
        ' Filled by XMLLoad and passed to every XMLItemWrite, so each element path built from strH
        ' is resolved relative to this node.
        Dim xmlNode As MSXML2.IXMLDOMNode

        ' Prefix joined to each field name to form the element path for XMLItemWrite. It changes
        ' once partway through, where the fields move from the page 1 group to the page 2 group.
        Dim strH As String
        ' Path of the working copy. The same value is used for load, save, file-name extraction
        ' and folder placement, so all four stages act on one file.
        Dim strSaveFilePath As String

        ' Bare file name of the saved working copy. It is passed to AppointSetFolder and returned
        ' to the caller through strSinseiUnit.
        Dim strGetFileName As String
        ' Path of the read-only template that each call copies from.
        Dim strTemlate As String

        ' The document object must exist before XMLLoad, because it is passed in for loading
        ' rather than created there.
        xmlDom = New MSXML2.DOMDocument60Class()

        '作成するデータファイルのパスを取得（ファイル名が確定するため）
        xmlNode = Nothing

        'XMLテンプレートをコピー
        SetXML5634 = -1

        ' Built from the application's own directory, so the XML folder and this template must sit
        ' beside the running executable.
        strTemlate = My.Application.Info.DirectoryPath & "\XML\495000005634005309.xml"
        ' Writes go to a copy so the template stays untouched for the next call. The target name
        ' is fixed, so every call works on a file of the same name. No On Error or Try covers this
        ' call, so a copy failure raises an exception to the caller instead of returning -1.
        FileCopy(strTemlate, My.Application.Info.DirectoryPath & "\XML\495000005634005309_01.xml")

        '保存ファイル
        strSaveFilePath = My.Application.Info.DirectoryPath & "\XML\495000005634005309_01.xml"

        'XML読込み
        lngRtn = basXMLAccess.XMLLoad(strSaveFilePath, "DataRoot/A-360035-001_1", xmlDom, xmlNode)
        ' A nonzero load result stops the run before any field is written. The return value is
        ' still the -1 set before the copy.
        If lngRtn <> 0 Then
            ' Logs code -42 against the shared basIkkatuRun.intSinseiNum, not against
            ' intSinSetNum. Each failure stage in this function uses its own code, so the log
            ' shows which step stopped.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        '値を書き込み   "A-360035-001_1/1-60
        strH = "P1_A-360035-001_1/P1_"

        '標題
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' The blank test uses the trimmed cell, but the raw cell, including any surrounding
            ' spaces, is what gets written. For example, cell 3 builds the path
            ' "P1_A-360035-001_1/P1_標題". A cell that is empty or only spaces is skipped, so that
            ' element keeps whatever the template holds.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), strH & "標題", xmlNode)
            ' Adds the result instead of checking it here. A failure is noticed only by the
            ' combined check after the final write.
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所所在地x郵便番号x親番号
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            ' The postal code is split across two cells, 4 and 5, each written to its own element.
            ' Filling only one of them writes only that element.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), strH & "事業所所在地x郵便番号x親番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所所在地x郵便番号x子番号
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), strH & "事業所所在地x郵便番号x子番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所所在地
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Cells 6 to 8 are single-element text fields under the same page 1 prefix.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), strH & "事業所所在地", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所名称
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), strH & "事業所名称", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業主氏名
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), strH & "事業主氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所電話番号x市外局番
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            ' The phone number is split across cells 9, 10 and 11 into three elements. Each part
            ' is blank-checked on its own, so a partly filled number is written partly.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), strH & "事業所電話番号x市外局番", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所電話番号x局番
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), strH & "事業所電話番号x局番", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所電話番号x番号
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), strH & "事業所電話番号x番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '提出年月日/P1_年
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            ' Date fields go one level deeper. Cell 12 becomes "P1_A-360035-001_1/P1_提出年月日/P1_年",
            ' and the child element also carries the P1_ prefix. Year, month and day come from
            ' cells 12, 13 and 14.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), strH & "提出年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '提出年月日/P1_月
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), strH & "提出年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '提出年月日/P1_日
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), strH & "提出年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '社会保険労務士の提出代行者名
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            ' Cells 15 to 19 are single-value fields that are written as given. No format or range
            ' check is applied here.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), strH & "社会保険労務士の提出代行者名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '配偶者の年間収入
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), strH & "配偶者の年間収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者の年間収入
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), strH & "被保険者の年間収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者手帳の記号
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), strH & "被保険者手帳の記号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者手帳の番号
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), strH & "被保険者手帳の番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所整理記号x郡市区
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            ' The business reference symbol is split into cells 20 and 21, mirroring the other
            ' split fields.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), strH & "事業所整理記号x郡市区", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '事業所整理記号x記号
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), strH & "事業所整理記号x記号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者整理番号
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            ' Cells 22 to 38 describe the insured person in input order. Dates, postal code and
            ' address are spread across consecutive cells.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), strH & "被保険者整理番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x氏名
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), strH & "被保険者x氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x生年月日/P1_元号
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            ' The birth date takes four cells, 24 to 27: era, then year, month and day. The era is
            ' its own child element, so the year in cell 25 is written without an era.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), strH & "被保険者x生年月日/P1_元号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x生年月日/P1_年
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), strH & "被保険者x生年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x生年月日/P1_月
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), strH & "被保険者x生年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x生年月日/P1_日
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), strH & "被保険者x生年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x性別
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), strH & "被保険者x性別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x異動の別
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), strH & "被保険者x異動の別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x資格取得年月日/P1_年
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' The qualification date uses only year, month and day (cells 30 to 32), with no era
            ' element, unlike the birth date.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), strH & "被保険者x資格取得年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x資格取得年月日/P1_月
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), strH & "被保険者x資格取得年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x資格取得年月日/P1_日
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), strH & "被保険者x資格取得年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x標準報酬月額
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            ' The value in cell 33 goes in as text exactly as read. Nothing here parses it as a
            ' number.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), strH & "被保険者x標準報酬月額", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x郵便番号x親番号
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), strH & "被保険者x郵便番号x親番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x郵便番号x子番号
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), strH & "被保険者x郵便番号x子番号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者xカナ住所
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            ' The address has separate kana and kanji elements (cells 36 and 37), and each is
            ' blank-checked on its own.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), strH & "被保険者xカナ住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x漢字住所
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), strH & "被保険者x漢字住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被保険者x備考
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), strH & "被保険者x備考", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1xカナ氏名
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            ' The dependent 1 block starts at cell 39 and runs 23 cells, to 61. Every later
            ' dependent repeats the same 23 field names in the same order, so dependent n starts
            ' at cell 39 + 23 × (n − 1).
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), strH & "被扶養者1xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x漢字氏名
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), strH & "被扶養者1x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x生年月日/P1_元号
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            ' Dependents use the same four-cell era, year, month and day birth date layout as the
            ' insured person, here cells 41 to 44.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), strH & "被扶養者1x生年月日/P1_元号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x生年月日/P1_年
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), strH & "被扶養者1x生年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x生年月日/P1_月
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), strH & "被扶養者1x生年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x生年月日/P1_日
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), strH & "被扶養者1x生年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x性別
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(45), strH & "被扶養者1x性別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x続柄
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), strH & "被扶養者1x続柄", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x職業
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), strH & "被扶養者1x職業", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x収入
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), strH & "被扶養者1x収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定x認定解除理由
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            ' The reason field comes before two three-cell dates, recognition (cells 50 to 52) and
            ' its removal (cells 53 to 55). Each part is optional on its own.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(49), strH & "被扶養者1x認定x認定解除理由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定年月日/P1_年
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(50), strH & "被扶養者1x認定年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定年月日/P1_月
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), strH & "被扶養者1x認定年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定年月日/P1_日
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), strH & "被扶養者1x認定年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定解除年月日/P1_年
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(53), strH & "被扶養者1x認定解除年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定解除年月日/P1_月
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), strH & "被扶養者1x認定解除年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x認定解除年月日/P1_日
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), strH & "被扶養者1x認定解除年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x住所
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), strH & "被扶養者1x住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x備考
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), strH & "被扶養者1x備考", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x変更前xカナ氏名
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            ' Cells 58 and 59 carry the previous kana and kanji names. The block ends with the
            ' removal reason and address-location fields at cells 60 and 61.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), strH & "被扶養者1x変更前xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x変更前x漢字氏名
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), strH & "被扶養者1x変更前x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x解除事由
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), strH & "被扶養者1x解除事由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者1x住所地
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), strH & "被扶養者1x住所地", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2xカナ氏名
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            ' The dependent 2 block starts at cell 62, which is 39 + 23. Its field names match
            ' dependent 1 except for the 2 in the name.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), strH & "被扶養者2xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x漢字氏名
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), strH & "被扶養者2x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x生年月日/P1_元号
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), strH & "被扶養者2x生年月日/P1_元号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x生年月日/P1_年
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), strH & "被扶養者2x生年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x生年月日/P1_月
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(66), strH & "被扶養者2x生年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x生年月日/P1_日
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), strH & "被扶養者2x生年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x性別
        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(68), strH & "被扶養者2x性別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x続柄
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), strH & "被扶養者2x続柄", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x職業
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), strH & "被扶養者2x職業", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x収入
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), strH & "被扶養者2x収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定x認定解除理由
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            ' Same layout as dependent 1. The reason is at cell 72, the recognition date at 73 to
            ' 75 and the removal date at 76 to 78.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(72), strH & "被扶養者2x認定x認定解除理由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定年月日/P1_年
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(73), strH & "被扶養者2x認定年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定年月日/P1_月
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(74), strH & "被扶養者2x認定年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定年月日/P1_日
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(75), strH & "被扶養者2x認定年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定解除年月日/P1_年
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(76), strH & "被扶養者2x認定解除年月日/P1_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定解除年月日/P1_月
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(77), strH & "被扶養者2x認定解除年月日/P1_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x認定解除年月日/P1_日
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(78), strH & "被扶養者2x認定解除年月日/P1_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x住所
        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(79), strH & "被扶養者2x住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x備考
        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(80), strH & "被扶養者2x備考", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x変更前xカナ氏名
        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(81), strH & "被扶養者2x変更前xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x変更前x漢字氏名
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(82), strH & "被扶養者2x変更前x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x解除事由
        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(83), strH & "被扶養者2x解除事由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者2x住所地
        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            ' Cell 84 is the last page 1 field. Every write up to here uses the P1 prefix.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(84), strH & "被扶養者2x住所地", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        ' Switches all later paths to the page 2 group. It must stay before the cell 85 write, or
        ' dependent 3 fields would be looked up under the page 1 element. For example, cell 85
        ' becomes "P2_A-360035-001_2/P2_被扶養者3xカナ氏名".
        strH = "P2_A-360035-001_2/P2_"

        '被扶養者3xカナ氏名
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            ' The dependent 3 block starts at cell 85, which is 39 + 23 × 2. It is the first block
            ' on page 2.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(85), strH & "被扶養者3xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x漢字氏名
        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(86), strH & "被扶養者3x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x生年月日/P2_元号
        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            ' The nested date child elements now use the P2_ prefix too. Copying a page 1 line
            ' here without changing P1_ to P2_ would name an element the page 2 path does not use.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(87), strH & "被扶養者3x生年月日/P2_元号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x生年月日/P2_年
        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(88), strH & "被扶養者3x生年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x生年月日/P2_月
        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(89), strH & "被扶養者3x生年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x生年月日/P2_日
        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(90), strH & "被扶養者3x生年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x性別
        If Trim(strFileLineData.strFileCellData(91)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(91), strH & "被扶養者3x性別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x続柄
        If Trim(strFileLineData.strFileCellData(92)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(92), strH & "被扶養者3x続柄", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x職業
        If Trim(strFileLineData.strFileCellData(93)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(93), strH & "被扶養者3x職業", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x収入
        If Trim(strFileLineData.strFileCellData(94)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(94), strH & "被扶養者3x収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定x認定解除理由
        If Trim(strFileLineData.strFileCellData(95)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(95), strH & "被扶養者3x認定x認定解除理由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定年月日/P2_年
        If Trim(strFileLineData.strFileCellData(96)) <> "" Then
            ' The recognition date for dependent 3 is cells 96 to 98, and its removal date is
            ' cells 99 to 101.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(96), strH & "被扶養者3x認定年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定年月日/P2_月
        If Trim(strFileLineData.strFileCellData(97)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(97), strH & "被扶養者3x認定年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定年月日/P2_日
        If Trim(strFileLineData.strFileCellData(98)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(98), strH & "被扶養者3x認定年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定解除年月日/P2_年
        If Trim(strFileLineData.strFileCellData(99)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(99), strH & "被扶養者3x認定解除年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定解除年月日/P2_月
        If Trim(strFileLineData.strFileCellData(100)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(100), strH & "被扶養者3x認定解除年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x認定解除年月日/P2_日
        If Trim(strFileLineData.strFileCellData(101)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(101), strH & "被扶養者3x認定解除年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x住所
        If Trim(strFileLineData.strFileCellData(102)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(102), strH & "被扶養者3x住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x備考
        If Trim(strFileLineData.strFileCellData(103)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(103), strH & "被扶養者3x備考", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x変更前xカナ氏名
        If Trim(strFileLineData.strFileCellData(104)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(104), strH & "被扶養者3x変更前xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x変更前x漢字氏名
        If Trim(strFileLineData.strFileCellData(105)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(105), strH & "被扶養者3x変更前x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x解除事由
        If Trim(strFileLineData.strFileCellData(106)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(106), strH & "被扶養者3x解除事由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者3x住所地
        If Trim(strFileLineData.strFileCellData(107)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(107), strH & "被扶養者3x住所地", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4xカナ氏名
        If Trim(strFileLineData.strFileCellData(108)) <> "" Then
            ' The dependent 4 block starts at cell 108, which is 39 + 23 × 3, and ends at cell
            ' 130.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(108), strH & "被扶養者4xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x漢字氏名
        If Trim(strFileLineData.strFileCellData(109)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(109), strH & "被扶養者4x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x生年月日/P2_元号
        If Trim(strFileLineData.strFileCellData(110)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(110), strH & "被扶養者4x生年月日/P2_元号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x生年月日/P2_年
        If Trim(strFileLineData.strFileCellData(111)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(111), strH & "被扶養者4x生年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x生年月日/P2_月
        If Trim(strFileLineData.strFileCellData(112)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(112), strH & "被扶養者4x生年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x生年月日/P2_日
        If Trim(strFileLineData.strFileCellData(113)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(113), strH & "被扶養者4x生年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x性別
        If Trim(strFileLineData.strFileCellData(114)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(114), strH & "被扶養者4x性別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x続柄
        If Trim(strFileLineData.strFileCellData(115)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(115), strH & "被扶養者4x続柄", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x職業
        If Trim(strFileLineData.strFileCellData(116)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(116), strH & "被扶養者4x職業", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x収入
        If Trim(strFileLineData.strFileCellData(117)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(117), strH & "被扶養者4x収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定x認定解除理由
        If Trim(strFileLineData.strFileCellData(118)) <> "" Then
            ' Same relative layout again. The reason is at cell 118, and the dates are at 119 to
            ' 121 and 122 to 124.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(118), strH & "被扶養者4x認定x認定解除理由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定年月日/P2_年
        If Trim(strFileLineData.strFileCellData(119)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(119), strH & "被扶養者4x認定年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定年月日/P2_月
        If Trim(strFileLineData.strFileCellData(120)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(120), strH & "被扶養者4x認定年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定年月日/P2_日
        If Trim(strFileLineData.strFileCellData(121)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(121), strH & "被扶養者4x認定年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定解除年月日/P2_年
        If Trim(strFileLineData.strFileCellData(122)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(122), strH & "被扶養者4x認定解除年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定解除年月日/P2_月
        If Trim(strFileLineData.strFileCellData(123)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(123), strH & "被扶養者4x認定解除年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x認定解除年月日/P2_日
        If Trim(strFileLineData.strFileCellData(124)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(124), strH & "被扶養者4x認定解除年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x住所
        If Trim(strFileLineData.strFileCellData(125)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(125), strH & "被扶養者4x住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x備考
        If Trim(strFileLineData.strFileCellData(126)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(126), strH & "被扶養者4x備考", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x変更前xカナ氏名
        If Trim(strFileLineData.strFileCellData(127)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(127), strH & "被扶養者4x変更前xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x変更前x漢字氏名
        If Trim(strFileLineData.strFileCellData(128)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(128), strH & "被扶養者4x変更前x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x解除事由
        If Trim(strFileLineData.strFileCellData(129)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(129), strH & "被扶養者4x解除事由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者4x住所地
        If Trim(strFileLineData.strFileCellData(130)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(130), strH & "被扶養者4x住所地", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5xカナ氏名
        If Trim(strFileLineData.strFileCellData(131)) <> "" Then
            ' The dependent 5 block starts at cell 131, which is 39 + 23 × 4, and ends at cell
            ' 153. It is the last dependent block, so a sixth dependent in the input has no cells
            ' read here.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(131), strH & "被扶養者5xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x漢字氏名
        If Trim(strFileLineData.strFileCellData(132)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(132), strH & "被扶養者5x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x生年月日/P2_元号
        If Trim(strFileLineData.strFileCellData(133)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(133), strH & "被扶養者5x生年月日/P2_元号", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x生年月日/P2_年
        If Trim(strFileLineData.strFileCellData(134)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(134), strH & "被扶養者5x生年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x生年月日/P2_月
        If Trim(strFileLineData.strFileCellData(135)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(135), strH & "被扶養者5x生年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x生年月日/P2_日
        If Trim(strFileLineData.strFileCellData(136)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(136), strH & "被扶養者5x生年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x性別
        If Trim(strFileLineData.strFileCellData(137)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(137), strH & "被扶養者5x性別", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x続柄
        If Trim(strFileLineData.strFileCellData(138)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(138), strH & "被扶養者5x続柄", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x職業
        If Trim(strFileLineData.strFileCellData(139)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(139), strH & "被扶養者5x職業", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x収入
        If Trim(strFileLineData.strFileCellData(140)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(140), strH & "被扶養者5x収入", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定x認定解除理由
        If Trim(strFileLineData.strFileCellData(141)) <> "" Then
            ' The reason is at cell 141, followed by recognition date cells 142 to 144 and removal
            ' date cells 145 to 147.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(141), strH & "被扶養者5x認定x認定解除理由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定年月日/P2_年
        If Trim(strFileLineData.strFileCellData(142)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(142), strH & "被扶養者5x認定年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定年月日/P2_月
        If Trim(strFileLineData.strFileCellData(143)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(143), strH & "被扶養者5x認定年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定年月日/P2_日
        If Trim(strFileLineData.strFileCellData(144)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(144), strH & "被扶養者5x認定年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定解除年月日/P2_年
        If Trim(strFileLineData.strFileCellData(145)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(145), strH & "被扶養者5x認定解除年月日/P2_年", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定解除年月日/P2_月
        If Trim(strFileLineData.strFileCellData(146)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(146), strH & "被扶養者5x認定解除年月日/P2_月", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x認定解除年月日/P2_日
        If Trim(strFileLineData.strFileCellData(147)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(147), strH & "被扶養者5x認定解除年月日/P2_日", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x住所
        If Trim(strFileLineData.strFileCellData(148)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(148), strH & "被扶養者5x住所", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x備考
        If Trim(strFileLineData.strFileCellData(149)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(149), strH & "被扶養者5x備考", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x変更前xカナ氏名
        If Trim(strFileLineData.strFileCellData(150)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(150), strH & "被扶養者5x変更前xカナ氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x変更前x漢字氏名
        If Trim(strFileLineData.strFileCellData(151)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(151), strH & "被扶養者5x変更前x漢字氏名", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x解除事由
        If Trim(strFileLineData.strFileCellData(152)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(152), strH & "被扶養者5x解除事由", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '被扶養者5x住所地
        If Trim(strFileLineData.strFileCellData(153)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(153), strH & "被扶養者5x住所地", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類x被保険者証
        If Trim(strFileLineData.strFileCellData(154)) <> "" Then
            ' Attachment flags take cells 154 to 161 and stay under the page 2 prefix. Each is
            ' written only when its cell is non-blank.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(154), strH & "添付書類x被保険者証", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類x被扶養者証
        If Trim(strFileLineData.strFileCellData(155)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(155), strH & "添付書類x被扶養者証", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類x非課税証明書
        If Trim(strFileLineData.strFileCellData(156)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(156), strH & "添付書類x非課税証明書", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類x在学証明書など
        If Trim(strFileLineData.strFileCellData(157)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(157), strH & "添付書類x在学証明書など", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類x住民票など
        If Trim(strFileLineData.strFileCellData(158)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(158), strH & "添付書類x住民票など", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類x被保険者手帳
        If Trim(strFileLineData.strFileCellData(159)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(159), strH & "添付書類x被保険者手帳", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類xその他名称
        If Trim(strFileLineData.strFileCellData(160)) <> "" Then
            ' The free-text attachment name in cell 160 and its companion in cell 161 are separate
            ' elements. Either can be written without the other.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(160), strH & "添付書類xその他名称", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '添付書類xその他
        If Trim(strFileLineData.strFileCellData(161)) <> "" Then
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(161), strH & "添付書類xその他", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '通知書希望形式
        If Trim(strFileLineData.strFileCellData(162)) <> "" Then
            ' Cell 162 is the highest index read. No cell after it is used, and cells 0 to 2 are
            ' not read in this function.
            lngRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(162), strH & "通知書希望形式", xmlNode)
            lngSetRtn = lngSetRtn + lngRtn
        End If

        '書き込み正常確認
        If lngSetRtn <> 0 Then
            ' Runs only after all writes have been tried. It logs -40 and leaves without saving,
            ' so the working copy on disk keeps the template content.
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' Drops both references on this exit path, as on the later failure and success paths.
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        'XML保存
        lngRtn = basXMLAccess.XMLSave(strSaveFilePath, xmlDom)
        ' A save failure logs -46. The file has not been placed in a set folder yet, and
        ' strSinseiUnit is not updated.
        If lngRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        '保存ファイル名、セット格納
        strGetFileName = basIkkatuRun.GetFileName(strSaveFilePath)
        ' The set number passed in is raised by one before use. For example, intSinSetNum 0 is
        ' placed as set 1, and the completion log prints the same value.
        lngRtn = basIkkatuRun.AppointSetFolder(strSaveFilePath, intSinSetNum + 1, strGetFileName)
        ' A placement failure logs -41. The XML file is already saved at the working path even
        ' though this step failed.
        If lngRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            xmlNode = Nothing
            xmlDom = Nothing
            Exit Function
        End If
        ' The caller's unit is updated only after save and placement both succeed. A record that
        ' received a file name therefore always has a placed file behind it.
        strSinseiUnit.strSinseiFileName = strGetFileName

        'ログ
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) + " セット目 申請書ファイル作成 完了!")

        ' Release the document and node before returning, on the success path too.
        xmlNode = Nothing
        xmlDom = Nothing

        ' The only statement that sets 0. Every earlier exit keeps the -1 assigned before the
        ' template copy.
        SetXML5634 = 0

    End Function

End Module
