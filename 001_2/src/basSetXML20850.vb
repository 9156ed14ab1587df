' Builds one application XML file from a single CSV line by filling a fixed template. SetXML20850
' copies the template to a working file, loads it, writes each trimmed CSV cell into a tag path
' under one element, and adds up the write results. It then saves the working file and copies it
' into the folder for the current set. Any failure logs a distinct status code and returns -1;
' only a complete pass returns 0 and records the file name in the caller's unit.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML20850
	'********************************************************************************
	'*  汎用ＣＳＶファイルＸＭＬファイル作成
	'
	'   戻り値: 0=正常終了, 0以外=エラー
	'   機  能: ＣＳＶファイルから読み込んだデータを社会・労働保険データＸＭＬタグに
	'           あてはめて、ＸＭＬファイルを作成する。
	'   備  考: 
	'   修正履歴: 2006/07/12
	'********************************************************************************

    Private Const FileID = "495000020850030674"
	
    ''' <summary>
    ''' Takes a parsed CSV line, a zero-based set index and a unit record that receives the created
    ''' file name; returns 0 on success and -1 on every error path.
    ''' </summary>
    Public Function SetXML20850(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        
        ' The DOM is created here and released on each exit path below.
        Dim objXmlDOM As New MSXML2.DOMDocument60
        Dim objRootNode As MSXML2.IXMLDOMNode = Nothing
        Dim shtRet As Short

        Dim strTplFile As String
        Dim strXmlFile As String
        Dim strSinseiFileName As String
        Dim tagNameDat1 As String

        Dim shtErrStat As Short

        '戻り値初期化
        SetXML20850 = -1
        shtErrStat = 0

        '引数チェック （未実施）

        'XMLファイル作成
        strTplFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"    '雛形ファイル名
        ' Edits go to this copy, not the template, so each call starts again from the unchanged
        ' template.
        VB.FileSystem.FileCopy(strTplFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml") '雛形ファイルコピー
        strXmlFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml" '作業用ファイル名
        '雛形ファイルを読み込み
        shtRet = XMLLoad(strXmlFile, "DataRoot", objXmlDOM, objRootNode)
        If shtRet <> 0 Then
            ' Status -42 marks a load failure; the DOM is not released on this path, unlike the
            ' later error exits.
            Call ErrLogMake(-42, intSinseiNum, "") 'Status=-42   'XML Loadエラー
            Exit Function
        End If

        '|-----------------------------------------------------------------------------|
        '|  書類データ
        '|-----------------------------------------------------------------------------|
        tagNameDat1 = "G00005-A-250050-001_1/"
        ' Each cell is trimmed before writing, and each write result is added to shtErrStat, so
        ' one failing item is enough to make the sum non-zero and stop the save later.
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), tagNameDat1 & "被保険者番号/被保険者番号4桁", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), tagNameDat1 & "被保険者番号/被保険者番号6桁", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), tagNameDat1 & "被保険者番号/被保険者番号CD", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), tagNameDat1 & "生年月日/年号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), tagNameDat1 & "生年月日/年", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), tagNameDat1 & "生年月日/月", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), tagNameDat1 & "生年月日/日", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), tagNameDat1 & "被保険者漢字氏名", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), tagNameDat1 & "被保険者カナ氏名", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), tagNameDat1 & "被保険者氏名ローマ字", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), tagNameDat1 & "資格取得年月日/年号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), tagNameDat1 & "資格取得年月日/年", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), tagNameDat1 & "資格取得年月日/月", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), tagNameDat1 & "資格取得年月日/日", objRootNode)
        ' Columns 17–19 hold the current office number and 20–22 the office number before the
        ' transfer, both split into the same three parts.
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), tagNameDat1 & "事業所番号/事業所番号4桁", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), tagNameDat1 & "事業所番号/事業所番号6桁", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), tagNameDat1 & "事業所番号/事業所番号CD", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), tagNameDat1 & "転勤前の事業所番号/事業所番号4桁", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), tagNameDat1 & "転勤前の事業所番号/事業所番号6桁", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), tagNameDat1 & "転勤前の事業所番号/事業所番号CD", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), tagNameDat1 & "転勤年月日/年号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), tagNameDat1 & "転勤年月日/年", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), tagNameDat1 & "転勤年月日/月", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), tagNameDat1 & "転勤年月日/日", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), tagNameDat1 & "転勤前事業所名称所在地", objRootNode)
        ' The calls follow tag paths, not column order: columns 49–54 (name change) are written
        ' here, before columns 28 onward.
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), tagNameDat1 & "変更前氏名フリガナ", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), tagNameDat1 & "変更前氏名", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), tagNameDat1 & "氏名変更年月日/年号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), tagNameDat1 & "氏名変更年月日/年", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), tagNameDat1 & "氏名変更年月日/月", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), tagNameDat1 & "氏名変更年月日/日", objRootNode)
        ' Column 28 goes to the remarks tag, and columns 29–33 to the employer's address, name and
        ' three-part phone number.
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), tagNameDat1 & "備考", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), tagNameDat1 & "事業主/住所", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), tagNameDat1 & "事業主/氏名", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), tagNameDat1 & "事業主/電話番号/市外局番", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), tagNameDat1 & "事業主/電話番号/市内局番", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), tagNameDat1 & "事業主/電話番号/加入者番号", objRootNode)
        ' Column 38 is written before columns 34–37, so the destination tag comes ahead of the
        ' notification date.
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), tagNameDat1 & "あて先", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), tagNameDat1 & "届出年月日/年号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), tagNameDat1 & "届出年月日/年", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), tagNameDat1 & "届出年月日/月", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), tagNameDat1 & "届出年月日/日", objRootNode)
        ' Columns 39–48 fill the section for the labour and social security attorney: creation
        ' date, agent indicator, name, phone and note.
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), tagNameDat1 & "社会保険労務士記載欄/作成年月日/年号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), tagNameDat1 & "社会保険労務士記載欄/作成年月日/年", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), tagNameDat1 & "社会保険労務士記載欄/作成年月日/月", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), tagNameDat1 & "社会保険労務士記載欄/作成年月日/日", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), tagNameDat1 & "社会保険労務士記載欄/提出代行者事務代理者の表示", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), tagNameDat1 & "社会保険労務士記載欄/氏名", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), tagNameDat1 & "社会保険労務士記載欄/電話番号/市外局番", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), tagNameDat1 & "社会保険労務士記載欄/電話番号/市内局番", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), tagNameDat1 & "社会保険労務士記載欄/電話番号/加入者番号", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), tagNameDat1 & "社会保険労務士記載欄/付記欄", objRootNode)
        '共通
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), tagNameDat1 & "公文書XML返戻希望の有無", objRootNode)
        shtErrStat = shtErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), tagNameDat1 & "申請者用自由入力欄", objRootNode)

        '|-----------------------------------------------------------------------------|
        '|  その他
        '|-----------------------------------------------------------------------------|

        If shtErrStat Then
            Call ErrLogMake(-40, intSinseiNum, "") 'Status=-40   'XML schema違反
            ' References are cleared before leaving so the working file is neither saved nor
            ' copied.
            objRootNode = Nothing
            objXmlDOM = Nothing
            Exit Function
        End If

        'XMLファイル上書き保存
        shtRet = XMLSave(strXmlFile, objXmlDOM)
        If shtRet <> 0 Then
            ' Status -46 marks a save failure; the set folder receives nothing.
            Call ErrLogMake(-46, intSinseiNum, "") 'Status=-46   'XML Saveエラー
            objRootNode = Nothing
            objXmlDOM = Nothing
            Exit Function
        End If

        'XMLファイルを申請書フォルダにコピー
        strSinseiFileName = GetFileName(strXmlFile)
        ' The set index is converted to one-based before use, e.g. intSinSetNum 0 copies into set
        ' 1, the same number shown in the completion log.
        shtRet = AppointSetFolder(strXmlFile, intSinSetNum + 1, strSinseiFileName)
        If shtRet <> 0 Then
            ' Status -41 marks a failed copy into the set folder.
            Call ErrLogMake(-41, intSinseiNum, "") 'Status=-41   'XMLファイル←→申請書フォルダコピーエラー
            objRootNode = Nothing
            objXmlDOM = Nothing
            Exit Function
        End If

        ' Written only after the copy succeeds, so the caller sees a file name only for a finished
        ' set.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' Uses the same one-based set number as the folder copy above.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        '戻り値
        objRootNode = Nothing
        objXmlDOM = Nothing
        ' The only point where the function returns 0, reached after load, writes, save and copy
        ' have all succeeded.
        SetXML20850 = 0

    End Function

End Module
