' Builds one application XML file from a single row of cell data. The template XML is copied to a
' work file and loaded, each trimmed cell is written into a node addressed by a slash-separated
' path under the loaded root, and the document is saved back to the work file. The work file is
' then handed to a placement routine under a 1-based set number. Every write's return value is
' summed, and a nonzero total aborts before saving. Each failure at load, write, save or placement
' logs its own code and returns -1, while success stores the file name in the caller's unit and
' returns 0.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20665

    ''' <summary>
    ''' Holds the same digits as the template's base name, but the paths below spell that name out
    ''' instead of using this constant.
    ''' </summary>
    Private Const FileID As String = "495000020665030319"

    '********************************************************************************
    '*  機能     : 休業開始時賃金月額証明書XMLファイル作成関数(業務用)            *
    '*                                                                              *
    '*  返り値   : 0:正常終了 0以外:エラー                                         *
    '*                                                                              *
    '*  機能説明 : 送信情報(ログイン時)                                         *
    '*                                                                              *
    '********************************************************************************
    Public Function SetXML20665(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' Starts at 0 as the default for Short and adds up the return value of every item write.
        ' The code treats any nonzero total as a failure, so each write is expected to return 0
        ' when it succeeds.
        Dim intWc As Short 'XML出力件数ワーク
        ' Index for the two 15-row loops (0 to 14). It is also used to work out both the cell
        ' offset and the 1-based row number that is passed to the writer.
        Dim i As Short

        ' Holds the loaded work file, which is changed in memory by every write and is only
        ' persisted by XMLSave.
        Dim objXMLDoc As MSXML2.DOMDocument60
        ' Filled by XMLLoad. Every item path in this function is resolved relative to this node,
        ' so no writes can happen until the load succeeds.
        Dim objRoot As MSXML2.IXMLDOMNode

        ' Status from load, save and placement. 0 means success, and anything else leads to an
        ' error log and a return of -1.
        Dim intRet As Short
        Dim strTempFilePath As String
        Dim strSheetFilePathIn As String
        Dim strFileName As String
        ' Prefix placed before every item path. It has one value for the main sheet and a second
        ' value for the continuation sheet.
        Dim strWorkSyoruiID As String
        Dim strITEM As String

        '初期設定
        objXMLDoc = New MSXML2.DOMDocument60Class
        ' Cleared so that the only node used afterwards is the one XMLLoad returns for "DataRoot".
        objRoot = Nothing

        ' The failure value is set first, so each early "Return SetXML20665" below yields -1
        ' without its own assignment. Only the last line sets 0.
        SetXML20665 = -1

        'テンプレートXMLファイル読込
        strTempFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000020665030319.xml"

        'テンプレートをワークファイルにコピー
        FileCopy(strTempFilePath, My.Application.Info.DirectoryPath & "\XML\" & "495000020665030319_01.xml")
        ' All loading, editing and saving target this _01 copy, so the template itself stays
        ' unchanged for the next call.
        strSheetFilePathIn = My.Application.Info.DirectoryPath & "\XML\" & "495000020665030319_01.xml"

        '送信関連情報を書き込む (共通　書類単位に必須)
        intRet = basXMLAccess.XMLLoad(strSheetFilePathIn, "DataRoot", objXMLDoc, objRoot)
        ' A failed load is logged with code -42 and returns -1 before any item is written.
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            Return SetXML20665
        End If

        ' Main-sheet prefix. Each item path is this prefix followed by the element names separated
        ' by slashes.
        strWorkSyoruiID = "A-250053-001_1/"

        '休業開始時賃金月額証明書 書き込み項目
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strWorkSyoruiID & "休業開始時賃金月額証明書", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strWorkSyoruiID & "所定労働時間短縮開始時賃金証明書", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strWorkSyoruiID & "被保険者番号/被保険者番号4桁", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strWorkSyoruiID & "被保険者番号/被保険者番号6桁", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strWorkSyoruiID & "被保険者番号/被保険者番号CD", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strWorkSyoruiID & "事業所番号/事業所番号4桁", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strWorkSyoruiID & "事業所番号/事業所番号6桁", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strWorkSyoruiID & "事業所番号/事業所番号CD", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strWorkSyoruiID & "フリガナ", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strWorkSyoruiID & "休業等を開始した者の氏名", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strWorkSyoruiID & "休業等を開始した日の年月日/年号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strWorkSyoruiID & "休業等を開始した日の年月日/年", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strWorkSyoruiID & "休業等を開始した日の年月日/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strWorkSyoruiID & "休業等を開始した日の年月日/日", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strWorkSyoruiID & "事業所/名称", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strWorkSyoruiID & "事業所/所在地", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strWorkSyoruiID & "事業所/電話番号/市外局番", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strWorkSyoruiID & "事業所/電話番号/市内局番", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strWorkSyoruiID & "事業所/電話番号/加入者番号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strWorkSyoruiID & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strWorkSyoruiID & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strWorkSyoruiID & "休業等を開始した者の住所又は居所/住所", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strWorkSyoruiID & "休業等を開始した者の住所又は居所/電話番号/市外局番", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strWorkSyoruiID & "休業等を開始した者の住所又は居所/電話番号/市内局番", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strWorkSyoruiID & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strWorkSyoruiID & "事業主/住所", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strWorkSyoruiID & "事業主/氏名", objRoot)
        ' The signature field reads cell 495, which is past every other index used here. The row's
        ' cell array must therefore reach index 495 or this line fails.
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), strWorkSyoruiID & "確認印又は自筆による署名", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strWorkSyoruiID & "休業等を開始した日/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strWorkSyoruiID & "休業等を開始した日/日", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/賃金額A", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/賃金額B", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/賃金額計", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等1/備考", objRoot)

        ' Fills 15 repeated wage rows of 14 cells each, with cell = base + i * 14. For example, i
        ' = 0 reads cells 42 to 55 and i = 14 reads cells 238 to 251, so cell 252 comes next. Rows
        ' are passed as 1 to 15.
        For i = 0 To 14
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objRoot)
            ' For the day count, the wage amounts and the note, the path stops at the group. The
            ' leaf name goes in the last argument. The date fields instead put a sub-path in the
            ' path and use 月 or 日 as the leaf.
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), strWorkSyoruiID & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objRoot)
        Next i

        ' Cell 252 comes right after the last cell (251) of the 15-row block above.
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strWorkSyoruiID & "賃金に関する特記事項", objRoot)
        ' Cells 3 and 4 are written a second time, to the 受理 items. Those items therefore always
        ' carry the same values as the two title fields at the top of the sheet.
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strWorkSyoruiID & "休業開始時賃金月額証明書受理", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strWorkSyoruiID & "所定労働時間短縮開始時賃金証明書受理", objRoot)
        ' Cells 253 through 269 map in order to the employment-period fields and the preparer
        ' fields.
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間の定め", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間_終了/年号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間_終了/年", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間_終了/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間_終了/日", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間_年月数/年", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strWorkSyoruiID & "休業開始時における雇用期間/雇用期間_年月数/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strWorkSyoruiID & "社会保険労務士記載欄/作成年月日/年号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strWorkSyoruiID & "社会保険労務士記載欄/作成年月日/年", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strWorkSyoruiID & "社会保険労務士記載欄/作成年月日/月", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strWorkSyoruiID & "社会保険労務士記載欄/作成年月日/日", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strWorkSyoruiID & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strWorkSyoruiID & "社会保険労務士記載欄/氏名", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strWorkSyoruiID & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strWorkSyoruiID & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strWorkSyoruiID & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strWorkSyoruiID & "社会保険労務士記載欄/付記欄", objRoot)

        '休業開始時賃金月額証明書(続紙) 書き込み項目
        strWorkSyoruiID = "A-250053-001_2/"
        ' Uses the same 14-cell row layout as the main sheet but starts at cell 282. For example,
        ' i = 0 reads cells 282 to 295 and i = 14 reads cells 478 to 491, so cells 492 to 494
        ' follow.
        For i = 0 To 14

            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objRoot)
            intWc = intWc + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + i * 14)), strWorkSyoruiID & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objRoot)
        Next i

        ' Cell 492 comes right after the last continuation row (491).
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), strWorkSyoruiID & "続紙/賃金に関する特記事項", objRoot)
        ' Cells 493 and 494 are written through the same item writer as any other field, and their
        ' results are counted in intWc like the rest.
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), strWorkSyoruiID & "check_flg", objRoot)
        intWc = intWc + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), strWorkSyoruiID & "check_flg2", objRoot)


        '出力件数チェック
        If intWc <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
            objRoot = Nothing
            objXMLDoc = Nothing
            Return SetXML20665
        End If

        'ワークファイルにXML書き込み
        intRet = basXMLAccess.XMLSave(strSheetFilePathIn, objXMLDoc)
        ' A failed save is logged with code -46, and the function returns -1 before placement.
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            objRoot = Nothing
            objXMLDoc = Nothing
            Return SetXML20665
        End If

        'XMLを所定のファイル名でコピー
        strFileName = basIkkatuRun.GetFileName(strSheetFilePathIn)
        ' The set number is made 1-based here. The same value appears in the completion log line,
        ' so both refer to the same numbering.
        intRet = basIkkatuRun.AppointSetFolder(strSheetFilePathIn, intSinSetNum + 1, strFileName)
        ' A failed placement is logged with code -41. The caller's file name is then left as it
        ' was.
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
            objRoot = Nothing
            objXMLDoc = Nothing
            Return SetXML20665
        End If
        ' Written to the caller's ByRef unit only after every step has succeeded, so a failed call
        ' never records a file name.
        strSinseiUnit.strSinseiFileName = strFileName
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' References are released on the success path as well as on each failure branch after the
        ' load.
        objRoot = Nothing
        objXMLDoc = Nothing
        SetXML20665 = 0 '正常終了

    End Function


End Module
