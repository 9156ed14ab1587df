' Fills the form template for the second indirect-payment claim with the cells of one parsed CSV
' record and writes the result to a working XML file. The template is copied to a working name and
' loaded with root DataRoot, and the CSV cells are written to paths under the prefix
' A-250074-001_1/. The sum of all write results decides whether the document is saved and passed
' to AppointSetFolder for this set. On success the caller's unit record gets the file name and 0
' is returned. Every other path logs an error code and returns -1.
Option Strict Off
Option Explicit On


Imports MSXML2
Module basSetXML20854
    Private Const FileID As String = "495000020854030680"

    '********************************************************************************
    '*  処理名      : SetXML20854
    '*
    '*  構文        : Function SetXML20854() as Integer
    '*
    '*  機能        : 休業補償給付支給請求書（第２回間接払）に、CSVレコードのデータを設定し、
    '*                XMLファイルを作成する。
    '*
    '*  使用アプリケーション: .NETランタイムライブラリー
    '*
    '*  Module      : basSetXML20854
    '*
    '********************************************************************************
    Public Function SetXML20854(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        ' Starts as a failure so that each early Exit Function reports -1. Only the Return 0 at
        ' the bottom turns the result into success.
        SetXML20854 = -1

        Dim intCount As Short           ' ループカウンタ
        Dim intStatus As Short          ' 関数の返り値(ステータス)

        Dim objDomDoc As DOMDocument60                  ' XMLファイル
        Dim objNodeList As IXMLDOMNode = Nothing    ' ノードリスト

        Dim strSinseiFileName As String             ' 申請書ファイル名
        Dim strModelFileName As String              ' 申請書XMLのひな形ファイル名
        Dim strInputFilename As String              ' 作成する申請書XMLファイル名
        ' Accumulates the return values of all SetXMLItemWrite and SetXMLItemAcc2 calls. No write
        ' stops the sequence early, and the single check after the last field aborts on any
        ' nonzero sum.
        Dim wrtIndex As Short = 0                   ' エラー時のインデックス

        ' XMLファイルオブジェクトを作成する
        objDomDoc = New DOMDocument60Class

        'モデルファイルオープン
        strModelFileName = My.Application.Info.DirectoryPath & "\XML\495000020854030680.xml"

        ' The template itself is never loaded. The copy at the fixed _01 name is, and it is made
        ' again on each call, so values from a previous record do not carry into this one.
        FileCopy(strModelFileName, My.Application.Info.DirectoryPath & "\XML\495000020854030680_01.xml")

        '処理モード選別
        strInputFilename = My.Application.Info.DirectoryPath & "\XML\495000020854030680_01.xml"

        'XMLファイルオープン
        intStatus = XMLLoad(strInputFilename, "DataRoot", objDomDoc, objNodeList)

        '失敗した場合は終了
        If intStatus <> 0 Then
            ' When the load fails, code -42 is logged and -1 is returned before any cell is read.
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '共通項目部 ＆ 帳票別部 の申請書の共通部分の設定を行う-------------------------------------------------------------
        Const cmItem = "A-250074-001_1/"

        ' 被保険者氏名
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), cmItem & "氏名", objNodeList)
        ' 請求給付金の種類
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), cmItem & "給付金の種類", objNodeList)
        ' 事業所番号
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), cmItem & "事業所番号/事業所番号4桁", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), cmItem & "事業所番号/事業所番号6桁", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), cmItem & "事業所番号/事業所番号CD", objNodeList)
        ' 管轄区分
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), cmItem & "管轄区分", objNodeList)

        ' 被保険者番号（４・６桁）
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), cmItem & "被保険者番号/被保険者番号4桁", objNodeList)
        ' Record cells are not consumed in order. Cells 10 to 15 are written before 3 to 9, and
        ' cells 0 to 2 are not used by this function.
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), cmItem & "被保険者番号/被保険者番号6桁", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), cmItem & "被保険者番号/被保険者番号CD", objNodeList)
        ' 資格取得日
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), cmItem & "資格取得年月日/年号", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), cmItem & "資格取得年月日/年", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), cmItem & "資格取得年月日/月", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), cmItem & "資格取得年月日/日", objNodeList)

        ' Cells 66 and 67 hold the name and its reading. They are written here, early, although
        ' the record places them after the remarks cell 65.
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), cmItem & "被保険者氏名", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), cmItem & "被保険者氏名フリガナ", objNodeList)


        ' XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
        ' Accの繰り返し（３回分）設定

        ' ''賃金支払状況 賃金支払状況_支給対象年月 年号
        ' ''          賃金支払状況_支給対象年月 年
        ' ''          賃金支払状況_支給対象年月 月
        ' ''          支給対象年月に支払われた賃金額
        ' ''          賃金の減額のあった日数

        For intCount = 0 To 2
            ' Each pass reads five consecutive cells starting at 16 + intCount * 5. Pass 0 reads
            ' 16 to 20, pass 1 reads 21 to 25, pass 2 reads 26 to 30, and intCount + 1 gives
            ' occurrence 1 to 3. The era, year and month share one path and are told apart by the
            ' last argument, which is empty for the amount and the day count.
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(16 + intCount * 5)), cmItem & "賃金支払状況/賃金支払状況_支給対象年月", intCount + 1, "年号", objNodeList)
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(17 + intCount * 5)), cmItem & "賃金支払状況/賃金支払状況_支給対象年月", intCount + 1, "年", objNodeList)
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(18 + intCount * 5)), cmItem & "賃金支払状況/賃金支払状況_支給対象年月", intCount + 1, "月", objNodeList)
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(19 + intCount * 5)), cmItem & "賃金支払状況/支給対象年月に支払われた賃金額", intCount + 1, "", objNodeList)
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(20 + intCount * 5)), cmItem & "賃金支払状況/賃金の減額のあった日数", intCount + 1, "", objNodeList)
        Next intCount

        ' XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX

        ' XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
        ' Accの繰り返し（３回分）設定

        ' ''その他賃金に関する特記事項
        For intCount = 0 To 2
            ' Step of one cell: passes 0, 1 and 2 read cells 31, 32 and 33 as occurrences 1, 2 and
            ' 3.
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(31 + intCount * 1)), cmItem & "その他賃金に関する特記事項", intCount + 1, "", objNodeList)
        Next intCount

        ' 事業主証明欄
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), cmItem & "事業主証明欄/事業主証明年月日/年号", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), cmItem & "事業主証明欄/事業主証明年月日/年", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), cmItem & "事業主証明欄/事業主証明年月日/月", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), cmItem & "事業主証明欄/事業主証明年月日/日", objNodeList)

        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), cmItem & "事業主証明欄/事業所名_所在地", objNodeList)

        ' 事業所電話番号
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), cmItem & "事業主証明欄/事業所_電話番号/市外局番", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), cmItem & "事業主証明欄/事業所_電話番号/市内局番", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), cmItem & "事業主証明欄/事業所_電話番号/加入者番号", objNodeList)

        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), cmItem & "事業主証明欄/事業主氏名", objNodeList)

        ' 申請年月日
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), cmItem & "申請欄/申請年月日/年号", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), cmItem & "申請欄/申請年月日/年", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), cmItem & "申請欄/申請年月日/月", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), cmItem & "申請欄/申請年月日/日", objNodeList)

        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), cmItem & "申請欄/あて先", objNodeList)

        ' 請求者氏名
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), cmItem & "申請欄/申請者氏名", objNodeList)

        ' Unlike the surrounding dates, cell 49 is written as one element rather than as separate
        ' era, year, month and day cells.
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), cmItem & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objNodeList)

        ' 作成者
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), cmItem & "社会保険労務士記載欄/社会保険労務士_氏名", objNodeList)

        ' 作成者電話番号
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), cmItem & "社会保険労務士記載欄/電話番号/市外局番", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), cmItem & "社会保険労務士記載欄/電話番号/市内局番", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), cmItem & "社会保険労務士記載欄/電話番号/加入者番号", objNodeList)

        ' 賃金締切日
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), cmItem & "備考欄/賃金締切日", objNodeList)

        ' 賃金支払日
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), cmItem & "備考欄/賃金支払日_当翌月", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), cmItem & "備考欄/賃金支払日", objNodeList)

        ' 賃金形態
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), cmItem & "備考欄/賃金形態", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), cmItem & "備考欄/賃金形態_その他", objNodeList)

        ' XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
        ' Accの繰り返し（３回分）設定

        ' ''所定労働日数
        For intCount = 0 To 2
            ' Cells 59 to 61 fill occurrences 1 to 3, and the plain fields continue at 62. The
            ' last two cells read, 68 and 69, follow the remarks at 65.
            wrtIndex += SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(59 + intCount * 1)), cmItem & "備考欄/所定労働日数", intCount + 1, "", objNodeList)
        Next intCount

        ' 通勤手当の有無
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), cmItem & "備考欄/通勤手当有無", objNodeList)

        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), cmItem & "備考欄/通勤手当の期間", objNodeList)
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), cmItem & "備考欄/通勤手当の期間_その他", objNodeList)

        ' 備考
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), cmItem & "備考欄/備考", objNodeList)

        ' 返戻希望
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), cmItem & "公文書XML返戻希望の有無", objNodeList)

        ' 自由入力欄
        wrtIndex += SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), cmItem & "申請者用自由入力欄", objNodeList)


        ' A nonzero total logs -40 and returns -1 without saving, so the working file keeps the
        ' template content copied at the start.
        If wrtIndex <> 0 Then
            ErrLogMake(-40, intSinseiNum, "")
            ' Clears the local references to the node and the document before returning. The later
            ' exits and the success path repeat these two assignments.
            objNodeList = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        ' XMLファイルを上書き保存する
        intStatus = XMLSave(strInputFilename, objDomDoc)
        ' When the save fails, -46 is logged and -1 is returned, and the unit record's file name
        ' is left untouched by this call.
        If intStatus <> 0 Then
            ErrLogMake(-46, intSinseiNum, "")
            objNodeList = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        ' The same file name feeds both AppointSetFolder and the unit record, so the placed file
        ' and the recorded name agree.
        strSinseiFileName = GetFileName(strInputFilename)
        ' The set number passed on is intSinSetNum + 1, matching the completion log below. A
        ' zero-based set index is therefore reported from 1.
        intStatus = AppointSetFolder(strInputFilename, intSinSetNum + 1, strSinseiFileName)
        If intStatus <> 0 Then
            ' When placement fails, -41 is logged and -1 is returned, although the saved XML
            ' already sits in the working file.
            ErrLogMake(-41, intSinseiNum, "")
            objNodeList = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        ' 作成した申請書XMLファイル名をセット
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' Reached only after load, writes, save and placement have all succeeded, and after the
        ' unit record's file name has been set.
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' オブジェクトを破棄する
        objNodeList = Nothing
        ' After the references are released, 0 replaces the preset -1 as the result.
        objDomDoc = Nothing
        Return 0

    End Function
End Module
